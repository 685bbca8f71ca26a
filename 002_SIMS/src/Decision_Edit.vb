''' <summary>
''' Adds a new remark or changes the text of an existing one. When edit is True, loading fills
''' TextBox1 from the remark row with the given id, using the "remark_" &amp; lng column. Saving
''' then either updates that one column or inserts a new row. Callers set id and edit before showing
''' the form and read OK afterwards to learn whether a save was committed.
''' </summary>
Public Class Decision_Edit
    Public id As Integer
    Public edit As Boolean = False
    Public OK As Boolean = False
    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Public Sub Button1Click(sender As Object, e As EventArgs)
        Dim querry As String
        Dim cp As Boolean = False
        Dim f As String = "False"
        ' The flag is spliced into the INSERT as a literal, so it is true only when CurrentTerm is
        ' 3 and false for every other term.
        If CurrentTerm = 3 Then f = "true"

        querry = "INSERT INTO remark (remark_en, remark_fr, third, lb, ub) VALUES (@name1, @name2, " & _
                 f & ", 0, 0);"

        If edit Then
            ' Edit mode swaps out the INSERT and writes only the current language column, so the
            ' other language's text is kept.
            querry = "UPDATE remark SET remark_" & lng & " = @name1 WHERE id = " & id
        End If
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                q.Command.CommandText = querry
                q.AddParameter("@name1", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, TextBox1.Text)
                If Not edit Then
                    ' @name2 appears only in the INSERT text, and a new remark gets the same text
                    ' in both language columns.
                    q.AddParameter("@name2", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, TextBox1.Text)
                End If

                q.Command.ExecuteNonQuery()
                q.CommitTransaction()
                ' cp is set only after the commit succeeds, so a rolled-back save leaves OK False
                ' and the form open for another try.
                cp = True

            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error Executing Query")
            End Try
        End Using

        If cp = True Then
            OK = True
            Me.Close()
        End If
    End Sub
    Public Sub Decision_EditLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If edit = True Then
            Using q As New TalneVel
                Try
                    q.SQL = "Select *" & " from remark " & _
                        " WHERE id = " & id

                    q.InitializeCommand()
                    q.OpenConnection()

                    q.DataReader = q.Command.ExecuteReader

                    ' When no row matches id, the text box keeps whatever it held.
                    If q.DataReader.HasRows Then
                        q.DataReader.Read()
                        TextBox1.Text = q.DataReader("remark_" & lng).ToString
                    End If
                    q.DataReader.Close()

                    q.CloseConnection()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Remark item")
                End Try
            End Using
        End If
    End Sub
End Class
