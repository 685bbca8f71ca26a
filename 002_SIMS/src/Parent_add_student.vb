Imports MySql.Data.MySqlClient

Public Class Parent_add_student
    ''' <summary>
    ''' ParentID is the guardian being linked; label1 shows its name and the save writes it as both
    ''' the link's parent_id and the guardian row's id.
    ''' </summary>
    Public ParentID As Integer = 0
    Public StudentID As String = ""
    ''' <summary>
    ''' When edit is True the student is already given, so the search box and result grid are hidden
    ''' and the stored relationship is preselected.
    ''' </summary>
    Public edit As Boolean = False
    ''' <summary>Set by the student form, which links a chosen guardian to its student.</summary>
    Public EditRelationship As Boolean = False
    ''' <summary>
    ''' OK becomes True only after the link is saved, so the caller can tell a save from a plain
    ''' close.
    ''' </summary>
    Public OK As Boolean = False

    Public Sub Parent_add_studentLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = Dlookup("pname", "parent", "id=" & ParentID, False)
        LoadCombo(comboBox1, "relationships", "relation_" & lng, "id", -1, "", "id", "")
        ' In edit mode the student is given; otherwise one is searched for and chosen.
        textBox1.Visible = Not edit
        dataGridView1.Visible = Not edit
        If edit Then
            label2.Text = StudentID & " - " & Dlookup("sname", "students", "snum='" & StudentID.Replace("'", "''") & "'", False)
            Dim r As String = Dlookup("relationship", "student_parent", "parent_id=" & ParentID & " AND students_snum='" & StudentID.Replace("'", "''") & "'", False)
            ' An empty lookup result means no link exists yet, and the relationship is left as
            ' LoadCombo set it.
            If r <> "" Then comboBox1.SelectedValue = CInt(r)
            ' The form is shrunk to end just below the buttons, which move up to the row of the
            ' hidden search box.
            Me.ClientSize = New Size(Me.ClientSize.Width, textBox1.Top + button2.Height + 20)
            button1.Top = textBox1.Top : button2.Top = textBox1.Top
        End If
    End Sub

    Public Sub TextBox1TextChanged(sender As Object, e As EventArgs)
        ' Searching waits for two characters, so a single letter does not fill the grid.
        If textBox1.TextLength < 2 Then Exit Sub
        Dim f As String = ""
        ' Each word adds its own AND clause matched against name or matricule, so "ngu 21" finds
        ' students having both words, each in either column; quotes are doubled for the SQL
        ' literal.
        For Each w As String In textBox1.Text.ToLower.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            f &= " AND (LOWER(sname) LIKE '%" & w.Replace("'", "''") & "%' OR LOWER(snum) LIKE '%" & w.Replace("'", "''") & "%')"
        Next
        dataGridView1.DataSource = getdatatable("SELECT snum AS Matricule, sname AS Name FROM students WHERE del = false" & f & " ORDER BY sname LIMIT 100", "", True, 0)
    End Sub

    Public Sub DataGridView1SelectionChanged(sender As Object, e As EventArgs)
        If dataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Cell 0 is the matricule and cell 1 the name, in the order of the SELECT.
        StudentID = dataGridView1.CurrentRow.Cells(0).Value.ToString
        label2.Text = StudentID & " - " & dataGridView1.CurrentRow.Cells(1).Value.ToString
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If StudentID = "" Or comboBox1.SelectedIndex < 0 Then
            MsgBox("Please choose the student and the relationship.")
            Exit Sub
        End If
        Using db As New TalneVel
            Try
                ' On a duplicate key the relationship is updated instead of a second row being
                ' added; both statements run as one command, and the upd flags mark the link and
                ' the guardian as changed.
                db.SQL = "INSERT INTO student_parent (parent_id, students_snum, relationship, upd) VALUES (@p, @s, @r, true) ON DUPLICATE KEY UPDATE relationship=@r, upd=true; UPDATE parent SET upd=true WHERE id=@p;"
                db.InitializeCommand()
                db.AddParameter("@p", MySqlDbType.Int32, 11, ParentID)
                db.AddParameter("@s", MySqlDbType.VarChar, 25, StudentID)
                db.AddParameter("@r", MySqlDbType.Int32, 11, comboBox1.SelectedValue)
                db.OpenConnection()
                db.Command.ExecuteNonQuery()
                db.CloseConnection()
                OK = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Link guardian")
                ' After a failure the form stays open with OK still False, so the user can retry.
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub
End Class
