' A table item of type "FeeCard" drawn as a rectangle, preloaded with five columns and five empty
' rows. The Font and FontColor setters call Refresh after storing the value.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Public Class FeeTable
	Inherits Iitem
	
	Sub New (R as Rectangle)
		ItemType = "FeeCard"
		Init
		Drawshape = SType.Rectangle
		Rec = R
	End Sub
	Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
		Me.New(New Rectangle(x, y, w, h))
	End Sub
	
	Private Sub Init
		DT = new DataTable
		DT.Columns.Add("Date")
		DT.Columns.Add("Reference")
		DT.Columns.Add("Payment")
		DT.Columns.Add("Balance")
		DT.Columns.Add("Sign")
		Dim i as Integer = 0
		' The test comes after the body, so i runs 0 to 4 and adds exactly five rows.
		Do
			DT.Rows.Add()
			i +=1
		Loop Until i > 4
		
		' Sets crat entries 0 through 4 to 1.
		crat(0) = 1
		crat(1) = 1
		crat(2) = 1
		crat(3) = 1
		crat(4) = 1
	End Sub
		
	<Category("Appearance")> _
	Public Property Font() As Font
		Get
			Return Me.fnt
		End Get
		Set
			Me.fnt = value
			Refresh
		End Set
	End Property

	<Category("Appearance")> _
	Public Property FontColor() As Color
		Get
			Return Me.fcolor
		End Get
		Set
			Me.fcolor = value
			Refresh
		End Set
	End Property

End Class
