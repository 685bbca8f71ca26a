' The form shows and changes the finance shield setting through ShieldFinance. On load, a call
' with an empty string sets the checkbox. Save passes the checked state as text, and the other
' button closes without saving.
Public Partial Class Shield_Finance
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        ShieldFinance(CStr(checkbox1.Checked))
        Close()
	End Sub
	
	Sub CheckBox1Click(ByVal sender As Object, ByVal e As EventArgs)
	End Sub
	
	Sub Shield_FinanceLoad(ByVal sender As Object, ByVal e As EventArgs)
		BackColor = clor
        FormStyle(Me, "")
		checkbox1.Checked = ShieldFinance("")
	End Sub
	
	Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
		Close()
	End Sub
	
End Class
