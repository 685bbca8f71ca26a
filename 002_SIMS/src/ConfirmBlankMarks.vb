''' <summary>
''' Asked by AcadMarksPanel.SaveMarks when marks are left blank. Yes: the absences are justified (OK,
''' blanks stay NULL). No: neither flag (blanks are saved as 0). Cancel or closing: Cancel (nothing saved).
''' </summary>
Public Class ConfirmBlankMarks
    Public OK As Boolean = False
    Public Cancel As Boolean = True

    Sub ConfirmBlankMarksLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If lng <> "en" Then
            button1.Text = "Oui, justifiées"
            button2.Text = "Non, mettre 0"
            button3.Text = "Annuler"
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        OK = True : Cancel = False
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        OK = False : Cancel = False
        Me.Close()
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
