' Shows the column names of colData in a list box and lets the user pick one or more of them. On
' confirm, OK becomes True and Field holds the picked names joined by "+". The caller can set
' Field beforehand to preselect a matching column; loading clears Field, so closing with Button1
' leaves it empty.
Partial Public Class FieldListX
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub FieldListXLoad(sender As Object, e As EventArgs)
		For i1 As Integer =  0 To  colData.Columns.Count - 1
			listbox1.Items.Add(ColData.Columns(i1).ColumnName)
		Next
		
		' Preselection needs an exact name match, so a combined value such as "a+b" selects
		' nothing.
		If listBox1.Items.Contains(Field) Then
			listBox1.SelectedItems.Add(Field)
		End If
		
		' Emptied so that Button2Click builds the result from scratch.
		field = ""
	End Sub
	
	Public OK As Boolean
	Public Field As String
	Sub Button2Click(sender As Object, e As EventArgs)
		OK = True
		Dim itm As Object
		
		For Each itm In listBox1.SelectedItems
			' Names are joined in list order; selecting "name" and "age" gives "name+age".
			If Field = "" Then Field = itm.tostring Else Field += "+" + itm.tostring
		Next
		
		Close()
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Close()
	End Sub
		
	Sub ListBox1DoubleClick(sender As Object, e As EventArgs)
		' A double-click confirms exactly like the OK button.
		Button2Click(Nothing, Nothing)
	End Sub
	
End Class
