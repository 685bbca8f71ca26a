' A circular progress ring that draws Value as a percentage. A silver circle is drawn with a green
' arc over it, starting at the top and going clockwise, and the percentage is shown in the centre.
' Clicks on the control, its picture box or its label all raise OnClickx with the control itself
' as sender.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports MySql.Data.MySqlClient

Public Partial Class unsubmittedControl
		
	Private pv As Single = 0.0
	Private pw as single = 4.0
	Public Event OnClickx (sender As Object, e As EventArgs)
	Public Property Value () As Single
		Get
			Return pv
		End Get
		Set (ByVal value As Single)
			' Invalidate only queues a repaint, so the paint handler still reads the new value
			' assigned next.
			pictureBox1.Invalidate
			pv = value
		End Set
	End Property
	Public Property LabelText () as string
		Get
			return label1.Text
		End Get
		Set (value As string)
			label1.Text = value
		End Set
	End Property
	
	Public Property LineWidth() As single
		Get
			return pw
		End Get
		Set (value as single)
			pw = value
			pictureBox1.Invalidate
		End Set
	End Property
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()

	End Sub

	Sub UnsubmittedControlLoad(sender As Object, e As EventArgs)
	End Sub
	Sub PictureBox1Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
		Try
			With e
				Dim rect as Rectangle = CType(sender, Control).ClientRectangle
				' The rectangle is inset by half the pen width so the thick stroke is not clipped.
				' A 100×100 box with width 4 gives (2,2,96,96).
				rect = New Rectangle(pw/2, pw/2, rect.Width-pw, rect.Height-pw)
				Dim backColor As New Pen(Color.Silver, pw)
				Dim foreColor As New Pen(Color.Green, pw)

				.Graphics.SmoothingMode = SmoothingMode.AntiAlias
				.Graphics.DrawEllipse(backColor, rect)
				' Converts the percentage to a sweep in degrees, so 25 gives 90. It starts at -90,
				' which is twelve o'clock.
				Dim y As Single = (360 * pv / 100)
				.Graphics.DrawArc(foreColor, rect, -90, y)

				Dim sf As New StringFormat()
				sf.LineAlignment = StringAlignment.Center
				sf.Alignment = StringAlignment.Center
				.Graphics.DrawString(format(pv,"#0.0") & "%", New Font("Arial", 12), Brushes.Black, rect, sf)
			End With
		Catch ex As Exception
		End Try
	End Sub
	
	Sub PictureBox1Click(sender As Object, e As EventArgs)
		' The control is passed as sender, so handlers see the ring rather than the inner picture
		' box.
		RaiseEvent OnClickx (me, e)
	End Sub
	
	Sub UnsubmittedControlClick(sender As Object, e As EventArgs)
		RaiseEvent OnClickx (me, e)
	End Sub
	
	Sub Label1Click(sender As Object, e As EventArgs)
		RaiseEvent OnClickx (me, e)
	End Sub
End Class
