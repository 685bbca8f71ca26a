''' <summary>
''' Dialog that inserts or updates one security_items row, taking the description from textBox1 and
''' the parent item from p. The caller sets edit, ID and p before ShowDialog, then reads OK
''' afterwards to decide whether to reload its list.
''' </summary>
Public Class SecurityForm

    ''' <summary>
    ''' edit chooses UPDATE over INSERT, and ID is used only when editing. OK becomes true only
    ''' after a save that affects rows. p is the parent itemid, where 0 means a top-level item.
    ''' </summary>
    Public edit As Boolean = False, ID As Integer = 0, OK As Boolean = False, p As Integer = 0
    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub SecurityFormLoad(sender As Object, e As EventArgs)
        DBmodule.FormStyle(Me, "")
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Using DBCAgent As New TalneVel
            Try
                If edit Then
                    DBCAgent.SQL = "UPDATE security_items SET description=@1, parent=@2 WHERE itemid=" & ID & ";"
                Else
                    DBCAgent.SQL = "INSERT INTO security_items(description, parent) VALUES (@1, @2) ;"
                End If
                DBCAgent.InitializeCommand()
                DBCAgent.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.VarChar, 250, textBox1.Text)
                ' The parent id is sent as Int16.
                DBCAgent.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Int16, 255, p)

                DBCAgent.OpenConnection()
                intRowsAffected = DBCAgent.Command.ExecuteNonQuery()
                DBCAgent.CloseConnection()

                ' When no row is affected, the form stays open and OK stays false. An exception
                ' shows its message and also leaves OK false.
                If intRowsAffected > 0 Then
                    Call XMessagebox("Data saved successfully.", 1, Nothing)
                    OK = True
                    Me.Close()

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error saving Security Item")
            End Try


        End Using

    End Sub

End Class
