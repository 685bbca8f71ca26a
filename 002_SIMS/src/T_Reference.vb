' Edits a stored transcript reference value that holds a free-text part and, for each class cycle
' of the current section, an active flag, level and term. On load the value is split, and one
' ExamClasses control is stacked in panel1 for each distinct cycle, with any saved settings
' restored. Saving rebuilds the value in the same format, writes it, sets OK and closes.
Public Partial Class T_Reference
	Public OK As Boolean = False
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub T_ReferenceLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		' The value is "text‡entries": entries are joined by ":" and each is "id active level
		' term". For example, "notes‡1 -1 2 3:2 0 1 1" gives the text "notes" and two rows.
		Dim s() As String = TranscriptReference("").Split("‡"c)
		If s.Length > 0
			textBox1.Text = s(0)
		End If
		Dim t As New DataTable
		t.Columns.Add("id")
		t.Columns.Add("active")
		t.Columns.Add("level")
		t.Columns.Add("term")
		If s.Length > 1 Then
			Dim x() As String = s(1).Split(":"c)
			For k As Integer = 0 To x.Length - 1
				t.Rows.Add()
				Dim y() As String = x(k).Split(" "c)
				' An entry with fewer than four fields leaves an empty row, and the IsDBNull test
				' below skips it.
				If y.Length > 3 Then
					t.Rows(k)(0) = y(0)
					t.Rows(k)(1) = y(1)
					t.Rows(k)(2) = y(2)
					t.Rows(k)(3) = y(3)
				End If
			Next
		End If
		Dim q As Integer = 0
		Dim d As New DataTable
		LoadDatatable(d, "classes", "sections_id=" & sch, "", "DISTINCT cycle")
		For i As Integer = 0 To d.Rows.Count - 1
			Dim k As New ExamClasses
			k.checkBox1.Text = "Cycle " & d.Rows(i)(0)
			k.ID = CInt( d.Rows(i)(0))
			Dim c As New DataTable
			LoadDatatable(c, "classes", "sections_id=" & sch & " AND " & vbTab & "cycle=" & d.Rows(i)(0),"level","level, classname")
			k.comboBox1.DataSource = c
			k.comboBox1.DisplayMember = "classname"
			k.comboBox1.ValueMember = "level"
			Dim et As New DataTable
			et.Columns.Add("id", GetType(Integer))
			et.Columns.Add("tm")
			' The term list is always the three terms 1 to 3.
			For j As Integer = 1 To 3
				et.Rows.Add()
				et.Rows(j - 1)(0) = j
				et.Rows(j - 1)(1) = "Term " & j
			Next
			k.comboBox2.DataSource = et
			k.comboBox2.DisplayMember = "tm"
			k.comboBox2.ValueMember = "id"
			panel1.Controls.Add(k)
			k.Location = New Point(10,q)
			' Controls stack downward with a 10 pixel gap.
			q += k.Height + 10
			For p As Integer = 0 To t.Rows.Count - 1
				' A later matching entry overrides an earlier one.
				If Not IsDBNull(t.Rows(p)(0)) AndAlso k.ID = t.Rows(p)(0) Then
					k.checkBox1.Checked = CBool( t.Rows(p)(1))
					k.comboBox1.SelectedValue = CInt( t.Rows(p)(2))
					k.comboBox2.SelectedValue =  CInt( t.Rows(p)(3))
				End If
			Next
		Next
	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Dim v As String = "" 
		For Each x As ExamClasses In panel1.Controls
			If v <> "" Then v = v & ":"
			' CInt(True) is -1 in VB, so a checked box is saved as -1, and CBool reads it back as
			' True.
			v &= x.ID & " " & CInt(x.checkBox1.Checked) & " " & _
			    x.comboBox1.SelectedValue & " " & _
			    x.comboBox2.SelectedValue
		Next
		TranscriptReference(textBox1.Text & "‡" & v)
		OK = True
		Me.Close
	End Sub
	
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
End Class
