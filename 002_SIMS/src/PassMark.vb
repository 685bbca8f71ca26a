''' <summary>
''' Changes the pass mark: settings id 1 (read again at start-up) and DBmodule._pm. upt tells the caller it changed.
''' </summary>
Public Class PassMark
    ''' <summary>
    ''' upt is set only after the commit succeeds; it gates both updating _pm and closing the form.
    ''' </summary>
    Public upt As Boolean = False

    Sub PassMarkLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                q.Command.CommandText = "INSERT INTO settings (id, val) VALUES (1, @v) ON DUPLICATE KEY UPDATE val = @v"
                ' Invariant culture stores the value with a dot separator whatever the user's
                ' locale, e.g. 10.5 and not 10,5.
                q.AddParameter("@v", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, numericUpDown1.Value.ToString(Globalization.CultureInfo.InvariantCulture))
                q.Command.ExecuteNonQuery()
                q.CommitTransaction()
                upt = True
            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving pass mark")
            End Try
        End Using
        ' On failure the form stays open and _pm keeps its old value.
        If upt Then
            _pm = numericUpDown1.Value
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
