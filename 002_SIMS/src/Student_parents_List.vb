Imports MySql.Data.MySqlClient

Public Class Student_parents_List
    ''' <summary>
    ''' OK becomes True when a guardian is picked, saved, or reported OK by Parent_childrent. ID is
    ''' the parent row loaded and updated in Edit mode, and afterwards holds the chosen or saved id.
    ''' </summary>
    Public OK As Boolean = False
    Public Edit As Boolean = False
    Public EditFromStudent As Boolean = False
    Public ID As Integer = 0

    Public Sub Student_parents_ListLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' Choosing a guardian for a student: pick one from the list, or enter a new one.
        panel1.Visible = EditFromStudent
        ' Without the picker, the client height is cut at panel1.Top, so the hidden panel and
        ' everything below it fall outside the form.
        If Not EditFromStudent Then Me.ClientSize = New Size(Me.ClientSize.Width, panel1.Top)
        button4.Visible = Edit
        If Edit Then
            Me.Text = "Edit Guardian"
            ' ID is an Integer, so only digits reach the SQL text. If no row matches, the boxes
            ' stay empty and a later save still runs the UPDATE against that id.
            Dim dt As DataTable = getdatatable("SELECT * FROM parent WHERE id=" & ID, "", True, 0)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("pname").ToString
                textBox2.Text = dt.Rows(0)("telelephone1").ToString
                textBox3.Text = dt.Rows(0)("telelephone2").ToString
                textBox4.Text = dt.Rows(0)("email").ToString
                textBox5.Text = dt.Rows(0)("address").ToString
            End If
        End If
        If EditFromStudent Then LoadParents()
    End Sub

    Private Sub LoadParents()
        Dim f As String = ""
        ' Each space-separated word of the search box, lowercased, must appear in the name, and
        ' all words are joined with AND. For example, "ann lee" gives two LIKE conditions. Quotes
        ' are doubled so they stay inside the literal. An empty box adds no filter and lists the
        ' first 100 guardians by name.
        For Each w As String In textBox6.Text.ToLower.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            f &= " AND LOWER(pname) LIKE '%" & w.Replace("'", "''") & "%'"
        Next
        dataGridView1.DataSource = getdatatable("SELECT id, pname AS Name, telelephone1 AS Telephone FROM parent WHERE 1=1" & f & " ORDER BY LOWER(pname) LIMIT 100", "", True, 0)
        ' Column 0 is the id; it is hidden but still read by Button3Click.
        dataGridView1.Columns(0).Visible = False
    End Sub

    Public Sub TextBox6TextChanged(sender As Object, e As EventArgs)
        LoadParents()
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        If dataGridView1.CurrentRow Is Nothing Then Exit Sub
        ID = dataGridView1.CurrentRow.Cells(0).Value
        OK = True
        Me.Close()
    End Sub

    Public Sub Button4Click(sender As Object, e As EventArgs)
        Dim f As New Parent_childrent
        f.ParentID = ID
        f.ShowDialog(Me)
        ' Unlike the other buttons, this one leaves the form open after the children dialog.
        If f.OK Then OK = True
        f.Dispose()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' The name needs at least three characters after trimming.
        If textBox1.Text.Trim.Length < 3 Then
            MsgBox("Please enter the guardian's name.")
            Exit Sub
        End If
        Using db As New TalneVel
            Try
                If Edit Then
                    ' Both statements end with a SELECT so ExecuteScalar returns a row id: the
                    ' existing ID on update, the new auto id on insert. @id is added in both
                    ' cases, and the INSERT does not use it.
                    db.SQL = "UPDATE parent SET pname=@n, email=@e, telelephone1=@t1, telelephone2=@t2, address=@a, upd=true WHERE id=@id; SELECT @id;"
                Else
                    db.SQL = "INSERT INTO parent (pname, email, telelephone1, telelephone2, address, upd) VALUES (@n, @e, @t1, @t2, @a, true); SELECT LAST_INSERT_ID();"
                End If
                db.InitializeCommand()
                db.AddParameter("@n", MySqlDbType.VarChar, 100, CapitalizeNames(textBox1.Text))
                db.AddParameter("@e", MySqlDbType.VarChar, 100, textBox4.Text.Trim)
                db.AddParameter("@t1", MySqlDbType.VarChar, 45, textBox2.Text.Trim)
                db.AddParameter("@t2", MySqlDbType.VarChar, 45, textBox3.Text.Trim)
                db.AddParameter("@a", MySqlDbType.VarChar, 255, textBox5.Text.Trim)
                db.AddParameter("@id", MySqlDbType.Int32, 11, ID)
                db.OpenConnection()
                ' ID now holds the saved row, which is what the caller gets together with OK.
                ID = CInt(db.Command.ExecuteScalar())
                db.CloseConnection()
                OK = True
            Catch ex As Exception
                ' On failure the form stays open and this save does not set OK.
                MessageBox.Show(ex.Message, "Save guardian")
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub
End Class
