Imports MySql.Data.MySqlClient

Public Class parent_badge
    ''' <summary>
    ''' The creating form sets both fields, and together they identify the student_parent link that
    ''' the remove link deletes.
    ''' </summary>
    Public PID As Integer = 0
    Public StudentID As String = ""

    Public Sub LoadData(ByVal relation As String, ByVal pname As String, ByVal phones As String, ByVal email As String, ByVal address As String)
        label1.Text = relation
        label2.Text = pname
        label3.Text = phones
        label4.Text = email
        label5.Text = address
    End Sub

    Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        If MsgBox("Remove '" & label2.Text & "' from the guardians of this student?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Using db As New TalneVel
            Try
                ' Both statements run in one command: the link to this student is deleted and the
                ' parent row is flagged upd, but the parent row itself is kept.
                db.SQL = "DELETE FROM student_parent WHERE parent_id=@p AND students_snum=@s; UPDATE parent SET upd=true WHERE id=@p;"
                db.InitializeCommand()
                db.AddParameter("@p", MySqlDbType.Int32, 11, PID)
                db.AddParameter("@s", MySqlDbType.VarChar, 25, StudentID)
                db.OpenConnection()
                db.Command.ExecuteNonQuery()
                db.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Remove guardian")
                ' On failure the badge stays, so the form never shows a removal that did not
                ' happen.
                Exit Sub
            End Try
        End Using
        ' The student form lays out the badges; it drops this one.
        Dim f As Object = Me.FindForm()
        ' This is a late-bound call: the containing form must have a removeGuardian method that
        ' takes the badge, or it throws at run time.
        f.removeGuardian(Me)
    End Sub
End Class
