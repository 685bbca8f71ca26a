''' <summary>
''' Asks whether to record a payment for an enrolled student. On load it applies the shared colour
''' and style, and switches to French texts when lng is "fr". Button1 sets Pay to True and closes;
''' Button2 closes with Pay left False.
''' </summary>
Public Class Student_fee_option
    Public Pay As Boolean = False

    Public Sub Student_fee_optionLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If lng = "fr" Then
            label1.Text = "L'élève est inscrit et des frais lui sont imputés. Voulez-vous enregistrer un paiement maintenant?"
            button1.Text = "Payer"
            button2.Text = "Plus tard"
        End If
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Pay = True
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
