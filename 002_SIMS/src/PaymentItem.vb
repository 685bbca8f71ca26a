' User control for one fee line, where the user accepts or clears an amount against that fee,
' labelled as a grant when schol is True and as a payment otherwise. The accepted amount lives in
' Payment and is echoed in textBox2. Entering textBox1 pre-fills label3 minus label4, or the
' accepted Payment if there is one. Typing enables button1 only for a non-zero amount up to that
' remainder. Leaving the control keeps Payment only if the text still equals it. Enter accepts the
' amount and asks the hosting form to move on.
Public Partial Class PaymentItem
	Public Payment As Decimal = 0
	Public feeID As Integer = 0
	Public feeSetupID As Integer = 0
	Public schol As Boolean = False
	Public school_acc As Boolean = False
	Public ay As Integer = CurrentAcadYear
	Public yr As Integer = ay
	
	Public Sub New()
		InitializeComponent
	End Sub
	
	Public Function feeAmount() As Decimal
		Return DBmodule.xVal(label3.Text)
	End Function
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		If schol Then
			' The button acts as a toggle: it takes the typed amount when nothing is accepted yet
			' or its caption still offers acceptance, and otherwise clears the accepted value.
			If Payment = 0 Or button1.Text = "Accept Grant" Then
				Payment = DBmodule.xVal(textBox1.Text)
				button1.Text = "Clear Grant"
			Else
				Payment = 0
				textBox1.Clear
				button1.Text = "Accept Grant"
			End If
		Else
			If Payment = 0 Or button1.Text = "Accept Payment" Then
				Payment = DBmodule.xVal(textBox1.Text)
				button1.Text = "Clear Payment"
			Else
				Payment = 0
				textBox1.Clear
				button1.Text = "Accept Payment"
			End If
		End If
		textBox2.Text = Payment
	End Sub
	
	Sub TextBox1Enter(sender As Object, e As EventArgs)
		If schol Then
			button1.Text = "Accept Grant"
		Else
			button1.Text = "Accept Payment"
		End If
		If Payment = 0 Then
			' The amount still open is pre-filled, e.g. label3 500 and label4 200 give 300.
			textBox1.Text = DBmodule.xVal(label3.Text) - DBmodule.xVal(label4.Text)
		Else
			textBox1.Text = Payment
		End If		
	End Sub
	
	Sub PaymentItemLeave(sender As Object, e As EventArgs)
		If schol Then
			If textBox1.Enabled Then
				If Payment = 0 Then
					textBox1.Clear
					button1.Text = "Accept Grant"
				ElseIf DBmodule.xVal(textBox1.Text) = Payment Then
					textBox1.Text = DBmodule.Money(Payment)
					button1.Text = "Clear Grant"
				Else
					Payment = 0
					textBox1.Clear
					button1.Text = "Accept Grant"
				End If
				textBox2.Text = Payment
			End If
		Else
			If textBox1.Enabled Then
				If Payment = 0 Then
					textBox1.Clear
					button1.Text = "Accept Payment"
				ElseIf DBmodule.xVal(textBox1.Text) = Payment Then
					textBox1.Text = DBmodule.Money(Payment)
					button1.Text = "Clear Payment"
				Else
					Payment = 0
					textBox1.Clear
					button1.Text = "Accept Payment"
				End If
				textBox2.Text = Payment
			End If
		End If
	End Sub
	
	Sub TextBox1TextChanged(sender As Object, e As EventArgs)
		If DBmodule.xVal(textBox1.Text) <> 0 Then
			' With the 500/200 example, 300 enables the button and 350 disables it.
			If DBmodule.xVal(textBox1.Text) <= DBmodule.xVal(label3.Text) - DBmodule.xVal(label4.Text) Then
				button1.Enabled = True
			Else
				button1.Enabled = False
			End If
		Else
			button1.Enabled = False
		End If
	End Sub
	
	Sub Button1EnabledChanged(sender As Object, e As EventArgs)
		If button1.Enabled Then
			button1.BackColor = Color.LightCoral
		Else
			button1.BackColor = Color.Silver
		End If
	End Sub
	
	Sub TextBox1KeyPress(sender As Object, e As KeyPressEventArgs)
		If e.KeyChar = Convert.ToChar(13) Then
			If button1.Enabled Then Button1Click(Nothing, Nothing)
			Dim frm As Object = Me.FindForm()
			' This is a late-bound call, so the hosting form must expose a NextItem that takes
			' this fee's ID, or it fails at run time.
			frm.NextItem(feeID)
		Else
			' Keys other than Enter are handed to number.
			number(sender, e)
		End If
	End Sub
	
End Class
