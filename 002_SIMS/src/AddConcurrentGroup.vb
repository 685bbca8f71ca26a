' A dialog for adding one row to concurrent_subjects. The user picks a section, then a class in
' it, then a subject offered to that class in the current academic year. Picking a section reloads
' the classes and clears the subjects, and picking a class reloads the subjects. The add button is
' enabled only once a subject is committed. OK becomes true only after a successful insert.
Public Partial Class AddConcurrentGroup
	Public OK As Boolean = 0
	
	
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Public Sub AddConcurrentGroupLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "") 
		
		LoadCombo(comboBox3, "sections", "identifier", "id", sch, "", "", "") 
		' With a section already selected, its classes load at once.
		If comboBox3.SelectedIndex > -1 Then comboBox3SelectionChangeCommitted(Nothing, Nothing)
		
		Button1.Enabled = 0
	End Sub
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
	
		Try
			Dim cls As Integer = comboBox1.SelectedValue
			
			Dim dt As DataTable = comboBox2.DataSource
			Dim dv As New DataView(dt)
			dv.RowFilter = "subjects_id=" & comboBox2.SelectedValue
			dt = dv.ToTable
			' If the subject has no row, nothing is inserted and the dialog stays open.
			If dt.Rows.Count > 0 Then
				Dim ser As Integer = dt.Rows(0).Item("series_id")
				Dim subj As Integer = comboBox2.SelectedValue
				
				' The new group id is one above the current maximum, so an existing maximum of 7
				' yields 8.
				Dim gid As Integer = Val(DMax("concurrent_subjects", "gid", "", False).ToString) + 1
				Dim t As String = "INSERT INTO concurrent_subjects (gid, cls, ser, strm, subj) VALUES ({0}, {1}, {2}, {3}, {4});"
				' The stream is always written as 1.
				Dim sql As String = String.Format(t, gid, cls, ser, 1, subj)
                DB_Structure.DBSQL(sql, "", True) 
				
                OK = 1 
                Me.Close 
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close 
	End Sub
	
	Public Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
		' GROUP BY id keeps one row per subject.
		Dim sql$ = "SELECT * FROM subject_offers INNER JOIN subjects ON (ay_id= " & CurrentAcadYear & " AND subjects_id=id) " & 
		"WHERE classes_id=" & comboBox1.SelectedValue & " GROUP BY id" 
		Dim dt As DataTable = getdatatable(sql, "", True, 0)
		comboBox2.DataSource = Nothing
		comboBox2.DataSource = dt
		comboBox2.DisplayMember = "subject_title"
		comboBox2.ValueMember = "id"
		comboBox2.SelectedIndex = -1
		
		Button1.Enabled = 0
	End Sub
	
	Public Sub ComboBox3SelectionChangeCommitted(sender As Object, e As EventArgs)
		LoadCombo(comboBox1, "classes", "classname", "id", -1, "sections_id=" & comboBox3.SelectedValue, "", "") 
		comboBox1.SelectedIndex = -1
		comboBox2.DataSource = Nothing
		
		Button1.Enabled = 0
	End Sub
	
	Public Sub ComboBox2SelectionChangeCommitted(sender As Object, e As EventArgs)
		Button1.Enabled = 1
	End Sub
	
End Class
