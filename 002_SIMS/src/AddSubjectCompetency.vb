''' <summary>
''' Edits one competency of a subject: R holds corder (shown only), weight and description, and
''' gets the typed values back when the user saves (OK). The callers write the competency row.
''' </summary>
Public Class AddSubjectCompetency
    Public R As Hashtable
    Public OK As Boolean = False
    Public cls, ser, subj, term As Integer

    Sub AddSubjectCompetencyLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label4.Text = R("corder").ToString
        numericUpDown1.Value = Math.Max(numericUpDown1.Minimum, Math.Min(numericUpDown1.Maximum, xVal(R("weight"))))
        textBox1.Text = R("description").ToString
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim = "" Then
            MsgBox(IIf(lng = "en", "Type the description of the competency.", "Saisir la description de la compétence."))
            Exit Sub
        End If
        R("weight") = numericUpDown1.Value
        R("description") = textBox1.Text.Trim
        OK = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
