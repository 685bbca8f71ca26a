' InputBoxForm reports how it was closed through the public OK flag. Button1Click sets OK to True
' before closing, Button2Click closes and leaves it False, and pressing Enter in TextBox1 goes
' through Button1Click.
Public Partial Class InputBoxForm
    Public OK As Boolean = False
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OK = True
        Me.Close()
    End Sub
    Sub Button2Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Sub TextBox1KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Convert.ToChar(13) Then
            Button1Click(Nothing, Nothing)
        End If
    End Sub
End Class
