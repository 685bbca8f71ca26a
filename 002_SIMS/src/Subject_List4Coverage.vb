' Dialog that lists subjects in a grid with a tick column and returns the user's choice through
' its public fields. The caller sets dept, vp and bySpec before the form loads, because LoadSubjs
' reads them to decide which subjects to query. Every tick change passes through CountSel, which
' rebuilds SelSubj and enables button1 only while a row is ticked. Button1 copies the radio
' choices into the public fields and sets OK, so the caller can tell confirm from cancel.
Public Partial Class Subject_List4Coverage
	Public dept As Integer = 0
	Public OK As Boolean = False
	Public vp As Boolean = False
	Public bySpec As Boolean = False
	Public Seq As Boolean = True
	Public annual As Boolean = False
	Public GroupByClasses As Boolean = True
	Public AllSections As Boolean = True
	Dim selected As Integer = 0
	Public SelSubj As String = ""
	
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub Subject_List4CoverageLoad(sender As Object, e As EventArgs)
		LoadSubjs()
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Seq = radioButton1.Checked
		annual = radioButton5.Checked
		AllSections = radioButton4.Checked
		GroupByClasses = radioButton7.Checked
		OK = True
		Me.Close
	End Sub
	
	''' <summary>
	''' Column 0 holds the subject id and column 1 the tick. With ids 4 and 9 ticked, SelSubj
	''' becomes " AND subjects_id IN (4,9) ". With none ticked, the list is empty and button1 is
	''' disabled.
	''' </summary>
	Private Sub CountSel()
		selected =0
		SelSubj=""
		For r as Integer = 0 to dataGridView1.Rows.count - 1
			If dataGridView1.Rows(r).Cells(1).Value = True Then
				' The comma goes before each id after the first.
				If selected > 0 Then SelSubj = SelSubj & ","
				selected = selected + 1
				SelSubj = SelSubj & dataGridView1.Rows(r).Cells(0).Value
			End If
		Next
		SelSubj=" AND subjects_id IN ("&SelSubj & ") "
		If selected > 0 Then
			button1.Enabled = True
		Else
			button1.Enabled = False
		End If
	End Sub
	
	Sub LoadSubjs()
		Using LN as New TalneVel
			dataGridView1.Rows.Clear
			Dim ThisRecord As Long
			Dim SQL2 As String
			Try
				' With vp set and dept > 0, only subjects linked to that dept are listed, or, with
				' bySpec, subjects offered this year under series dept. With dept 0, all subjects
				' are listed. Without vp, only subjects the current user teaches this year are
				' listed.
				If vp Then
					If dept > 0 Then
						SQL2 = "SELECT subj_id FROM dept_subj WHERE dept_id="&CStr(dept)
						If bySpec Then
							SQL2 = "SELECT subjects_id FROM subject_offers WHERE ay_id= "&CurrentAcadYear & " AND series_id=" & CStr(dept)
						End If
						LN.SQL = "Select * from  subjects " & _
						" WHERE (shared = true OR sections_id = "&Sch & ") AND id IN ("&SQL2 & ") " & _
						"ORDER BY subject_title;"
					Else
						LN.SQL = "Select * from  subjects " & _
						" WHERE (shared = true OR sections_id = "&Sch & ") ORDER BY subject_title;"
					End If
				Else
					SQL2="SELECT subjects_id FROM `class_teachers` WHERE acadyears_id="&CurrentAcadYear & " AND staff_tnum=@tnum"
					LN.SQL = "Select * from  subjects " & _
					" WHERE (shared = true OR sections_id = "&Sch & ") AND id IN ("&SQL2 & ") " & _
					"ORDER BY subject_title;"
				End If
				LN.InitializeCommand
				' @tnum appears only in the non-vp query, so the parameter is added only then.
				If Not vp Then
					Dim TNum = LN.Command.CreateParameter()
					TNum.ParameterName = "@tnum"
					TNum.Value = CurrUserNum
					LN.Command.Parameters.Add(TNum)
				End If
				LN.OpenConnection
				LN.DataReader = LN.Command.ExecuteReader()
				ThisRecord = 0
				If LN.DataReader.HasRows Then
					Do While LN.DataReader.Read()
						dataGridView1.Rows.Add(ThisRecord)
						dataGridView1.Rows(ThisRecord).Cells(0).Value = LN.DataReader("id")
						dataGridView1.Rows(ThisRecord).Cells(2).Value = LN.DataReader("subject_title").ToString
						dataGridView1.Rows(ThisRecord).Height = 30
						' Every loaded subject starts ticked.
						dataGridView1.Rows(ThisRecord).Cells(1).Value = CType(True,Boolean)
						ThisRecord = ThisRecord + 1
					Loop
				End If
				LN.DataReader.Close()
				LN.CloseConnection()
			Catch ex as Exception
				MessageBox.Show(ex.Message,"Error Loading Subject list")
			End Try
		End Using
		' Runs even after a load error, so SelSubj and button1 match the grid.
		CountSel
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)
		' Header clicks have RowIndex -1 and are ignored.
		If e.RowIndex < 0 OrElse dataGridView1.CurrentRow Is Nothing Then Exit Sub
		Dim R As Integer = dataGridView1.CurrentRow.Index
		dataGridView1.Rows(R).Cells(1).Value = Not dataGridView1.Rows(R).Cells(1).Value 'toggles check state.
		CountSel
	End Sub
	
	''' <summary>
	''' Ticks every row, then refreshes the selection.
	''' </summary>
	Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		For r as Integer = 0 to dataGridView1.Rows.count - 1
			dataGridView1.Rows(r).Cells(1).Value = True
		Next
		CountSel
	End Sub
	
	''' <summary>
	''' Clears every tick, which leaves button1 disabled.
	''' </summary>
	Sub LinkLabel2LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		For r as Integer = 0 to dataGridView1.Rows.count - 1
			dataGridView1.Rows(r).Cells(1).Value = False
		Next
		CountSel
	End Sub
	
	Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	
End Class
