' Windows form that adds a row to the subjects table or edits an existing one. On load, a positive
' id pulls that row's title and its shared and countable flags into the controls, and the section
' combo is filled from sections filtered to sch. Saving uses an UPDATE keyed by id unless Edit is
' False, in which case it uses an INSERT behind a duplicate-title check. Callers must set Edit and
' id to agree, since loading looks only at id and saving looks only at Edit. OK becomes True only
' after a committed write, so the caller can tell whether anything changed.
Imports MySql.Data.MySqlClient
Public Partial Class Subjects_Add
    Public Edit As Boolean = False
    Public id As Int32 = 0
    Public OK As Boolean = False
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Public Sub Subjects_AddLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Me.Text = "Add/Remove Subject   ::::   " & Dlookup("identifier", "sections", "id = " & sch, False)

        LoadCombo(Me.comboBox1, "sections", "identifier", "id", sch, "id = " & sch, "", "")

        'load data for editing
        If id > 0 Then
            Using d As New TalneVel
                Try

                    d.SQL = "Select * from  subjects  WHERE id = " & id
                    d.InitializeCommand()
                    d.OpenConnection()
                    d.DataReader = d.Command.ExecuteReader
                    ' With no matching row, the textbox and checkboxes keep their designer
                    ' defaults.
                    If d.DataReader.HasRows Then
                        d.DataReader.Read()
                        Me.textBox1.Text = d.DataReader("subject_title").ToString
                        Me.checkBox1.Checked = CBool(d.DataReader("shared"))
                        Me.checkBox2.Checked = CBool(d.DataReader("countable"))


                    End If
                    d.DataReader.Close()

                    d.CloseConnection()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Subject Detail")
                End Try
            End Using
        End If

    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' The UPDATE is built first with id concatenated into it, and it is replaced below when
        ' adding.
        Dim sqlStatement As String = "UPDATE subjects SET subject_title = @1, shared = @2, countable = @3, sections_id = @4 WHERE id = " & id & ";"
        If Not Edit Then
            sqlStatement = "INSERT INTO subjects (subject_title, shared, countable, sections_id) VALUES (@1, @2, @3, @4);"
            ' A shared subject must have a unique title across every section. A non-shared one
            ' only needs to be unique within the chosen section. For example, adding "Math" as
            ' shared is refused if "math" exists in any section.
            If checkBox1.Checked Then
                ' Single quotes are doubled so the title stays inside the SQL literal, and both
                ' sides are lowercased so the match ignores case.
                If Dcount("subjects", "lower(subject_title) = '" & LCase(textBox1.Text.Replace("'", "''")) & "'", "*", False, True) > 0 Then
                    MsgBox("Subject exists", vbCritical)
                    Exit Sub
                End If
            Else
                If Dcount("subjects", "lower(subject_title) = '" & LCase(textBox1.Text.Replace("'", "''")) & "'  and sections_id = " & Me.comboBox1.SelectedValue, "*", False, True) > 0 Then
                    MsgBox("Subject exists", vbCritical)
                    Exit Sub
                End If
            End If
        End If
        ' Records whether the commit succeeded, so the form closes only after a successful save.
        Dim OKs As Boolean = False
        Using d As New TalneVel
            Try

                d.InitializeTransaction()
                d.Command.CommandText = sqlStatement
                d.AddParameter("@1", MySqlDbType.VarString, 140, textBox1.Text)
                d.AddParameter("@2", MySqlDbType.Bit, 10, Me.checkBox1.Checked)
                d.AddParameter("@3", MySqlDbType.Bit, 10, Me.checkBox2.Checked)
                d.AddParameter("@4", MySqlDbType.Int16, 10, Me.comboBox1.SelectedValue)
                d.Command.ExecuteNonQuery()
                d.Command.Parameters.Clear()

                d.CommitTransaction()
                OKs = True

            Catch ex As Exception
                ' On any failure the transaction is rolled back and the form stays open with its
                ' input intact.
                d.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")

            End Try
        End Using
        If OKs Then
            OK = True
            Me.Close()
        End If

    End Sub

End Class
