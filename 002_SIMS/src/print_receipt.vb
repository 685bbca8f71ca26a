''' <summary>
''' Dialog that asks whether and how to print; the caller reads print and Preview after it closes.
''' </summary>
Public Class print_receipt
    Public print As Boolean = False
    Public Preview As Boolean = True

    Public Sub Print_receiptLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Preview = radioButton1.Checked
        ' Stays False if the dialog is closed by Button2.
        print = True
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
