' Dialog for adding or renaming a class council item. The caller sets ID, with 0 meaning a new
' item, before showing the form. Loading fills in the name for an existing ID, and saving inserts
' or updates the row and then sets OK, so the caller can tell that the dialog ended in a save.
Imports MySql.Data.MySqlClient

Partial Public Class DC_Item_Add

    Public OK As Boolean = False
    Public ID As Int32 = 0

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Names under three characters are rejected before any database work.
        If textBox1.TextLength < 3 Then
            MsgBox("Field name too short")
            Exit Sub
        End If
        ' This local shadows the OK field, which is why the field is set through Me.OK below.
        Dim OK As Boolean = False
        Dim Q As String = "UPDATE class_council_item SET cc_name = @1 WHERE id = " & ID & ";"
        ' ID 0 inserts a new item typed 'number'; otherwise only the name of the existing row
        ' changes.
        If ID = 0 Then Q = "INSERT INTO class_council_item (cc_name, cc_type) VALUES(@1, 'number');"
        Using l As New TalneVel
            Try
                l.InitializeTransaction()
                l.Command.CommandText = Q
                l.AddParameter("@1", MySqlDbType.VarChar, 140, textBox1.Text)
                l.Command.ExecuteNonQuery()
                l.Command.Parameters.Clear()
                l.CommitTransaction()
                OK = True
            Catch ex As Exception
                l.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")
            End Try

        End Using
        If OK Then
            Me.OK = True
            Me.Close()
        End If
    End Sub

    Sub DC_Item_AddLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Only an existing item has a name to load; a new item starts blank.
        If ID > 0 Then
            Using L As New TalneVel
                Try
                    L.SQL = "Select * from  class_council_item WHERE id=" & ID & ";"
                    L.InitializeCommand()
                    L.OpenConnection()
                    L.DataReader = L.Command.ExecuteReader
                    If L.DataReader.HasRows Then
                        L.DataReader.Read()
                        textBox1.Text = L.DataReader.Item("cc_name").ToString()
                    End If
                    L.DataReader.Close()
                    L.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Field")
                End Try
            End Using
        End If
    End Sub


End Class
