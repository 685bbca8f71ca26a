Public Partial Class ProcessProgress
	Public Sub new()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	''' <summary>
	''' label1 holds the main progress message.
	''' </summary>
	Sub SetText(ByVal str As String)
		label1.Text = str
	End Sub

	''' <summary>
	''' label2 holds a secondary value; it is blank from load until this is called.
	''' </summary>
	Sub value(ByVal str As String)
		label2.Text = str
	End Sub
	
	Sub PictureBox1Click(sender As Object, e As EventArgs)
		
	End Sub
	
	Sub ProcessProgressLoad(sender As Object, e As EventArgs)
		me.BackColor = clor
		FormStyle(me,"")
		Label2.text = ""
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		' Late-bound call: the hosting form must expose an abort method, or this throws at run
		' time.
		Dim F as object = me.findform
		F.abort
	End Sub
	
End Class
