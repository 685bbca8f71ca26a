Imports MySql.Data.MySqlClient

Public Class Guardian
    Public SID As String = ""
    ''' <summary>
    ''' Becomes True only after the transaction commits, so the caller can check it after the form
    ''' closes to know whether a row was added.
    ''' </summary>
    Public OK As Boolean = False

    Public Sub GuardianLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' The display column is picked by the current language code lng, so relationship names
        ' show in the user's language while the value stays the id.
        LoadCombo(comboBox1, "relationships", "relation_" & lng, "id", -1, "", "id", "")
        Me.Text = "New Guardian - " & SID
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' A name shorter than three characters after trimming, or no chosen relationship, stops
        ' the save before any database work.
        If textBox1.Text.Trim.Length < 3 Or comboBox1.SelectedIndex < 0 Then
            MsgBox("Please enter the guardian's name and choose the relationship.")
            Exit Sub
        End If
        Using db As New TalneVel
            Try
                db.InitializeTransaction()
                ' Both inserts go in one command inside one transaction. LAST_INSERT_ID() hands
                ' the second statement the id of the parent row just created, so the parent insert
                ' must stay first.
                db.Command.CommandText = "INSERT INTO parent (pname, email, telelephone1, telelephone2, address, upd) VALUES (@n, @e, @t1, @t2, @a, true);" &
                    " INSERT INTO student_parent (parent_id, students_snum, relationship, upd) VALUES (LAST_INSERT_ID(), @sid, @r, true);"
                db.AddParameter("@n", MySqlDbType.VarChar, 100, CapitalizeNames(textBox1.Text))
                db.AddParameter("@e", MySqlDbType.VarChar, 100, textBox4.Text.Trim)
                db.AddParameter("@t1", MySqlDbType.VarChar, 45, textBox2.Text.Trim)
                db.AddParameter("@t2", MySqlDbType.VarChar, 45, textBox3.Text.Trim)
                db.AddParameter("@a", MySqlDbType.VarChar, 255, textBox5.Text.Trim)
                db.AddParameter("@sid", MySqlDbType.VarChar, 25, SID)
                ' SelectedValue is the relationships id, since the combo was loaded with "id" as
                ' its value column.
                db.AddParameter("@r", MySqlDbType.Int32, 11, comboBox1.SelectedValue)
                db.Command.ExecuteNonQuery()
                db.CommitTransaction()
                OK = True
            Catch ex As Exception
                ' The rollback undoes both inserts together. Exit Sub skips the Close below, so
                ' the form stays open with OK still False.
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Save guardian")
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub
End Class
