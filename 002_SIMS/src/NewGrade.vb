Imports MySql.Data.MySqlClient
''' <summary>
''' Adds (insert) or edits (id) a grade of a cycle: grade letter, lower mark, remark in the current
''' language and points. A new grade lies below the lowest one (suprm); every lower mark is 0 to 20.
''' DBmodule.GTable is reloaded after a save.
''' </summary>
Public Class NewGrade
    Public cycle As Integer = 1
    Public insert As Boolean = True
    ''' <summary>
    ''' Upper limit for a new grade's lower mark. At 20 or more the mark may reach 20; below 20 it
    ''' must stay strictly under this value.
    ''' </summary>
    Public suprm As Decimal = 20
    Public id As Integer
    Public OK As Boolean = False

    Sub NewGradeLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If insert Then label4.Text = IIf(suprm >= 20, "AND <= 20", "AND < " & suprm.ToString)
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim lm As Decimal
        ' When editing, only the 0 to 20 range applies. For example, when inserting with suprm 14,
        ' a mark of 14 is rejected and 13.5 is accepted; with suprm 20, a mark of 20 passes.
        Dim top As Decimal = If(insert, suprm, 20)
        ' The text goes through Regionalize before it is parsed with the invariant culture.
        If Not Decimal.TryParse(Regionalize(textBox2.Text), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, lm) OrElse lm < 0 OrElse lm > 20 _
            OrElse (insert AndAlso top < 20 AndAlso lm >= top) Then
            MsgBox(IIf(lng = "en", "The lower mark must be a number from 0 to 20, below ", "La note inférieure doit être un nombre de 0 à 20, inférieur à ") & top, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If textBox1.Text.Trim = "" Then MsgBox(IIf(lng = "en", "Type the grade.", "Saisir la mention.")) : Exit Sub
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                If insert Then
                    ' A new grade gets the same remark in both language columns, while an edit
                    ' rewrites only the column for the current language.
                    q.Command.CommandText = "INSERT INTO grading (cycle, lm, grade, remark_en, remark_fr, points) VALUES (@cy, @lm, @gr, @rm, @rm, @pt)"
                Else
                    q.Command.CommandText = "UPDATE grading SET lm=@lm, grade=@gr, remark_" & lng & "=@rm, points=@pt WHERE id=@id"
                End If
                ' Both statements share one parameter set, and each uses only the names it
                ' contains.
                q.AddParameter("@cy", MySqlDbType.Int32, 11, cycle)
                q.AddParameter("@lm", MySqlDbType.Decimal, 10, lm)
                q.AddParameter("@gr", MySqlDbType.VarChar, 255, textBox1.Text.Trim)
                q.AddParameter("@rm", MySqlDbType.VarChar, 255, textBox3.Text.Trim)
                q.AddParameter("@pt", MySqlDbType.Decimal, 10, numericUpDown1.Value)
                q.AddParameter("@id", MySqlDbType.Int32, 11, id)
                q.Command.ExecuteNonQuery()
                q.CommitTransaction()
                ' OK is set only after the commit, so a failed save keeps the form open for
                ' another try.
                OK = True
            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving grade")
            End Try
        End Using
        If OK Then
            ' Reloads this cycle's grades into GTable, with the highest lower mark first, so it
            ' includes the saved row.
            LoadDatatable(GTable, "grading", "cycle=" & cycle, "lm desc", "id, lm, grade, remark_en, remark_fr, sremark, points")
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
