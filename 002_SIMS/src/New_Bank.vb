Imports MySql.Data.MySqlClient

Public Class New_Bank

    ''' <summary>
    ''' ID and edit are set by the caller before showing the form for an edit. OK tells the caller
    ''' afterwards whether a save finished.
    ''' </summary>
    Public ID As Integer = 0
    Public OK As Boolean = False
    Public edit As Boolean = False

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub New_BankLoad(sender As Object, e As EventArgs)
        ' The form takes its background colour and styling from DBmodule, so it matches the other
        ' forms.
        Me.BackColor = DBmodule.clor
        DBmodule.FormStyle(Me, "")
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If textBox1.Text.Length = 0 Then
            MsgBox("Name of Bank cannot be empty. Please enter bank name.")
            Exit Sub
        End If
        If textBox2.Text.Length = 0 Then
            MsgBox("Account number cannot be empty. Please enter account number.")
            Exit Sub
        End If
        ' Both fields are checked first. Edit mode updates the row with this ID, and otherwise a
        ' new row is inserted. On a database error the message is shown and the form stays open,
        ' without setting OK.
        Using MyDB As New SIMS.TalneVel
            Try
                If edit = True Then
                    MyDB.SQL = "UPDATE banks SET bank_name=@1, account=@2 WHERE id = @3;"
                Else
                    MyDB.SQL = "INSERT INTO banks (bank_name, account) VALUES (@1, @2);"
                End If
                MyDB.InitializeCommand()

                MyDB.AddParameter("@1", MySqlDbType.VarChar, 50, textBox1.Text)
                MyDB.AddParameter("@2", MySqlDbType.VarChar, 50, textBox2.Text)
                If edit = True Then
                    MyDB.AddParameter("@3", MySqlDbType.Int32, 50, ID)
                End If
                ' Perform the query
                MyDB.OpenConnection()
                intRowsAffected = MyDB.Command.ExecuteNonQuery()
                MyDB.CloseConnection()

            Catch ex As Exception

                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
        End Using
        If checkBox1.Checked = True Then
            If edit = True Then

            Else
                ' For a new bank, the highest id in banks is taken as the row just inserted. In
                ' edit mode the ID that was passed in is kept.
                ID = CInt(DMax("banks", "id", "", False))
            End If
            ' Ticking the checkbox makes this bank the default, both through DefaultBank and in
            ' the in-memory DBmodule.Default_bank.
            DefaultBank(CStr(ID))
            DBmodule.Default_bank = ID
        End If
        OK = True
        XMessagebox("Data updated successfully.", 1, Nothing)
        Me.Close()
    End Sub

End Class
