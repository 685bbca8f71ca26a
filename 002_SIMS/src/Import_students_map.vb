Partial Public Class Import_students_map
	Public OK As Boolean = False
    Public labs As New List(Of String)
    Dim heads As New List(of ComboBox)
    Public si As New List(Of Integer)
    Public csi As New Hashtable
    Public worksheet As OfficeOpenXml.ExcelWorksheet

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent
    End Sub
    
    Public Sub Import_students_mapLoad(sender As Object, e As EventArgs)
    	Me.BackColor = clor
    	FormStyle(Me, "")
    	
    	Dim cols, rows, h, i, j As Integer
    	cols = worksheet.Dimension.Columns
    	rows = worksheet.Dimension.Rows
    	' Splits the grid width evenly, e.g. width 932 with 4 columns gives (932 - 4 - 50) / 4 =
    	' 219.5, rounded to 220.
    	h = CInt((dataGridView1.Width - cols - 50) / cols)
    	Dim c As DataGridViewTextBoxColumn
    	For i = 1 To cols
    		c = New DataGridViewTextBoxColumn
    		c.HeaderText = "Col" & i
    		c.Name = "Col" & i
    		c.Width = h
    		dataGridView1.Columns.Add(c)
    	Next
    	si.Clear
    	For i = 0 To dataGridView1.Columns.Count -1	' assuming that labels in column order
    		If csi IsNot Nothing Then
    			j = 0
    			For Each key As Integer In csi.keys
    				' csi maps field index to column index, so this looks up the field for column
    				' i. When no field points here, j stays 0, the entry Button2Click treats as
    				' unlinked.
    				If csi(key) = i Then j = key
    			Next
    			si.Add(j)
    		Else
    			If i < labs.Count Then
    				si.Add(i)
    			Else
		    		si.Add(0)
    			End If
    		End If
		Next
    	AddCombs	' create combo boxes or new headers at top of grid
    	
    	For i = 1 To rows
    		dataGridView1.Rows.Add
    		For j = 1 To cols
    			dataGridView1.Rows(i - 1).Cells(j - 1).Value = worksheet.Cells(i,j).Text.Trim
			Next
		Next
    End Sub
    
    Private sub AddCombs	' add labels to dataGridView as an array of comboboxes, each new field joined to the previous combobox
    	Dim left, top, i As Integer
    	heads.Clear
   		For i = 0 To dataGridView1.Columns.Count -1	' assuming that labels in column order
   			heads.Add(new ComboBox)
			heads(i).DropDownStyle = ComboBoxStyle.DropDownList
			heads(i).Tag = i		' used in loadheaders to suppress the event reaction
			LoadHeaders(heads(i))	' header = list of appropriate labels
			Me.Controls.Add(heads(i))
			' This is set only after Controls.Add because the bound items appear once the box is
			' on the form. si(i) must stay below labs.Count.
			heads(i).SelectedIndex = si(i)
		Next
    	left = dataGridView1.Location.X
		If dataGridView1.RowHeadersVisible Then	left += dataGridView1.RowHeadersWidth
		top = 0
		For i = 0 To dataGridView1.Columns.Count - 1	' assuming that labels in column order
			Try
				top = dataGridView1.Location.Y
				heads(i).Location = New Point(left, top)
				heads(i).Width = dataGridView1.Columns(i).Width
				heads(i).BringToFront
				left += heads(i).Width
			Catch ex As Exception
			End Try
		Next
    End Sub
    
	Private Sub LoadHeaders(cmb As ComboBox)
    	Dim dt As New DataTable
    	Dim i As Integer
    	dt.Columns.Add("vm")
    	dt.Columns.Add("dm")
    	
    	for i = 0 To labs.Count - 1
    		dt.Rows.Add
    		dt.Rows(i)(0) = i
    		dt.Rows(i)(1) = labs(i)
    	Next

		cmb.DataSource = dt
		cmb.ValueMember = "vm"
		cmb.DisplayMember = "dm"
    End Sub
    
    Sub Button1Click(sender As Object, e As EventArgs)
    	Me.Close
    End Sub
    
    Sub Button2Click(sender As Object, e As EventArgs)
    	' After a refused OK, csi keeps the partial map and OK stays False.
    	csi = new Hashtable
    	Dim i, j As Integer
    	For i = 0 To heads.Count - 1
    		If heads(i).selectedIndex > 0 Then
    			j = CInt(heads(i).selectedValue)
    			If Not csi.ContainsKey(j) Then
    				csi.Add(j, i)
    			Else
    				MsgBox("[" & heads(i).text & "] has multiple mapping, please choose only one")
    				Exit Sub
    			End If
    		End If
    	Next
    	' If labs has no "Name", IndexOf gives -1, which is never a key, so OK is always refused.
    	j = labs.IndexOf("Name")
    	If Not csi.ContainsKey(j) Then
			MsgBox("[Name] must be included in the linked list")
			Exit Sub
    	End If
    	
    	OK = True
    	Me.Close
    End Sub
End Class
