' Dialog that adds a new stream name or renames an existing one. The caller sets Edit and id
' before ShowDialog. In edit mode the load handler fills the text box with the current name. Save
' runs an UPDATE or INSERT inside a transaction. OK is set only after a successful commit, and the
' caller reads it once the dialog closes.
Imports MySql.Data.MySqlClient
Public Partial Class Streams_Add
    ''' <summary>
    ''' Edit chooses UPDATE over INSERT, and id names the row to update. OK stays False unless a
    ''' save committed.
    ''' </summary>
    Public Edit As Boolean = False
    Public id As Integer = 0
    Public OK As Boolean = False
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	Sub Streams_AddLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BackColor = clor
        FormStyle(Me)
        ' Only edit mode reads the database; if no row matches id, the text box stays empty.
        If Edit Then
            Using db As New TalneVel
                Try
                    db.SQL = "Select * from  streams WHERE id = " & id & ";"
                    db.InitializeCommand()
                    db.OpenConnection()
                    db.DataReader = db.Command.ExecuteReader
                    Dim nx As Integer = 0
                    If db.DataReader.HasRows Then
                        db.DataReader.Read()
                        textBox1.Text = db.DataReader.Item("name").ToString
                    End If
                    db.DataReader.Close()
                    db.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Stream")
                End Try
            End Using
        End If
    End Sub
    Sub Button2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If textBox1.Text.Length = 0 Then
            MessageBox.Show("Please enter a valid Stream", "Invalid Data")
            Exit Sub
        End If

        ' UPDATE is the default, and it is replaced by INSERT when not editing.
        Dim q As String = "UPDATE streams SET name = @1 WHERE id = " & id & ";"
        If Not Edit Then
            q = "INSERT INTO streams (name) VALUES(@1);"
            ' The duplicate check applies only to new streams and ignores case. The name is
            ' lowercased, and backslashes and single quotes are doubled, so "Art's" is compared as
            ' 'art''s'.
            If Dcount("streams", "lower(name) = '" & Replace(Replace(LCase(textBox1.Text), "\", "\\"), "'", "''") & "'") > 0 Then
                MsgBox("Stream exists", vbCritical)
                Exit Sub
            End If
        End If

        Dim x As Boolean = False
        Using tr As New TalneVel
            Try
                tr.InitializeTransaction()
                tr.Command.CommandText = q
                ' The name goes in as parameter @1, a VarChar of length 140.
                tr.AddParameter("@1", MySqlDbType.VarChar, 140, textBox1.Text)
                tr.Command.ExecuteNonQuery()
                tr.Command.Parameters.Clear()
                tr.CommitTransaction()
                x = True
            Catch ex As Exception
                ' On failure the transaction is rolled back and x stays False, so the dialog stays
                ' open for another try.
                tr.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")
            End Try
        End Using
        If x Then
            ' Reached only after a commit, which tells the caller to reload its lists.
            OK = True
            Me.Close()
        End If
    End Sub

End Class
