' A one-line text box made of a RichTextBox inside a bordered control. Paint draws a red 3-pixel
' border while the inner box has focus and a gray 1-pixel one otherwise, then lays the inner box
' out. Enter and Leave invalidate the control so the border redraws on focus change, and Text
' reads and writes the inner box.
Public Partial Class UserControl1
	''' <summary>
	''' Padding in pixels. With 4, the inner box sits at x=8, y=4 and is 16 pixels narrower than the
	''' control.
	''' </summary>
	Public p As Integer = 4
    
	Public tlength As Integer = 255
	Public Sub UserControl1Paint(sender As Object, e As PaintEventArgs)
		Dim g As Graphics = e.Graphics
		If richTextBox1.Focused Then
			' Draw rectangle outline. 
			Using pn As New Pen(Color.Red, 3)
				g.DrawRectangle(pn,  New Rectangle(0,0, Me.Width-1,  Me.Height-1))
			End Using
		Else
			Using pn As New Pen(Color.Gray, 1)
				g.DrawRectangle(pn,  New Rectangle(0,0, Me.Width-1,  Me.Height-1))
			End Using
		End If

		' Layout is redone on every paint, so changes to p, tlength, Font or BackColor apply at
		' the next repaint.
		richTextBox1.Width = Me.Width - (4 * p)
		richTextBox1.Location = New Point((4*p)/2, p)
		' One font line plus 2 pixels, and the control grows to that height plus 2*p.
		richTextBox1.Height = richTextBox1.Font.GetHeight(g) + 2
		Me.Height = richTextBox1.Height + (2 * p)
		richTextBox1.BackColor = Me.BackColor
		richTextBox1.MaxLength = tlength
		richTextBox1.Font = Me.Font
	End Sub
	
	Public Sub UserControl1Load(sender As Object, e As EventArgs)

	End Sub
	
	Public Sub RichTextBox1Enter(sender As Object, e As EventArgs)
		Me.Invalidate()
	End Sub
	Public Sub RichTextBox1Leave(sender As Object, e As EventArgs)
		
		Me.Invalidate()
	End Sub
	
	Public Overrides Property Text As String
		Set(value As String)
			richTextBox1.Text = value
		End Set
		Get
			Return richTextBox1.Text
		End Get
	End Property
End Class
