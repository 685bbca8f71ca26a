' Manages the grade ranges of a chosen cycle. On load it picks a cycle, fills the cycle combo box
' from the distinct cycles in classes, and lists that cycle's grading rows in the grid, highest
' lower bound first. A grid click stores the selected row's id in the shared id field, which
' delete uses, while edit re-scans the selection itself. Adding and editing open a NewGrade dialog
' and reload the grid only when it reports OK. The pass mark is read from the settings row into
' DBmodule._pm, shown in a tooltip and text box, and can be changed through a PassMark dialog.
Public Partial Class Grade
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Public Sub GradeLoad(sender As Object, e As EventArgs)
		Me.BackColor = DBmodule.clor
		DBmodule.FormStyle(Me, "")
		
		' When classes holds exactly one distinct cycle, that cycle becomes current; otherwise
		' cycle keeps its default of 1.
		If DBmodule.Dcount ("classes","","distinct cycle", False, True) = 1 Then
			cycle=DBmodule.Dlookup("cycle","classes","",False)
		End If
		LoadCycles
		LoadGrades(cycle)
		Dim tmp As String = DBmodule.Dlookup("val","settings","id=1",False)
		' An empty setting leaves the existing DBmodule._pm value as it was.
		If tmp<>"" Then DBmodule._pm = DBmodule.xVal(tmp)
		toolTip1.SetToolTip(Me.button5, "Pass mark = " & DBmodule._pm)
		textBox4.Text = DBmodule._pm
	End Sub
	
	Public Sub LoadCycles()
		' Columns are added on every call, so this expects to run once per form while _dt is still
		' empty.
		_dt.Columns.Add("id")
		_dt.Columns.Add("CY")
		
		Using SQLB as New TalneVel
			Try
				SQLB.SQL="SELECT distinct cycle FROM classes;"
				SQLB.InitializeCommand
				SQLB.OpenConnection
				SQLB.DataReader = SQLB.Command.ExecuteReader
				Dim i as Integer = 0
				
				If SQLB.DataReader.HasRows = True Then
					While SQLB.DataReader.Read = True
						
						' Because _dt starts empty, row i is always the row just added.
						_dt.Rows.Add
						_dt.Rows(i)(0)=SQLB.DataReader(0)
						' Cycles 1 to 10 get a label; any other number, such as 11 or 0, shows
						' "Invalid Cycle".
						Select Case CInt(SQLB.DataReader(0))
							Case 1
								_dt.Rows(i)(1)="First Cycle"
							Case 2
								_dt.Rows(i)(1)="Second Cycle"
							Case 3
								_dt.Rows(i)(1)="Third Cycle"
							Case 4
								_dt.Rows(i)(1)="Fourth Cycle"
							Case 5
								_dt.Rows(i)(1)="Fifth Cycle"
							Case 6
								_dt.Rows(i)(1)="Sixth Cycle"
							Case 7
								_dt.Rows(i)(1)="Seventh Cycle"
							Case 8
								_dt.Rows(i)(1)="eigth Cycle"
							Case 9
								_dt.Rows(i)(1)="ninth Cycle"
							Case 10
								_dt.Rows(i)(1)="Tenth Cycle"
							Case Else
								_dt.Rows(i)(1)="Invalid Cycle"
						End Select
						i = i + 1
					End While
				Else
					' With no classes at all, a single cycle 1 entry keeps the combo box from
					' being empty.
					_dt.Rows.Add
					_dt.Rows(i)(0)=1
					_dt.Rows(i)(1)="First Cycle"
				End If
				
				comboBox1.DataSource = Nothing
				comboBox1.DataSource=_dt
				comboBox1.DisplayMember = "CY"
				comboBox1.ValueMember = "id"
				SQLB.DataReader.Close
				SQLB.CloseConnection
			Catch ex as Exception
				MessageBox.Show(ex.Message, "Grade initialize error")
			End Try
		End Using
		
		' Matched against the id column, so the current cycle is preselected.
		comboBox1.SelectedValue = cycle
	End Sub
	
	
	
	Public Sub LoadGrades(cycle As Integer)
		Dim i as Integer
		Dim lim AS Integer
		ds.Rows.Clear
		dataGridView1.Rows.Clear
		
		Try
			' Rows come sorted by lm descending with columns id, lm, grade, remark in the current
			' language, sremark, points; the column indexes below rely on this order.
			DBmodule.LoadDatatable(ds,"grading", "cycle="  & cycle , "lm desc","id, lm, grade, remark_" & DBmodule.lng & ", sremark, points")
			lim = ds.Rows.Count-1
			For i = 0 To ds.Rows.Count - 1
				dataGridView1.Rows.Add
				' Each range's upper bound is the lower bound of the row above, and the top row is
				' capped at 20. Example: lm values 16 then 12 give "16<= x <=20" and "12<= x <16".
				If i = 0 Then
					dataGridView1.Rows(i).Cells(0).Value = ds.Rows(i)(1).ToString & "<= x <=20"
				Else
				dataGridView1.Rows(i).Cells(0).Value = ds.Rows(i)(1).ToString & "<= x <" & ds.Rows(i-1)(1).ToString
				End IF
				
				dataGridView1.Rows(i).Cells(1).Value = ds.Rows(i)(2).ToString
				dataGridView1.Rows(i).Cells(2).Value = ds.Rows(i)("points").ToString
				dataGridView1.Rows(i).Cells(3).Value = ds.Rows(i)(4).ToString
				dataGridView1.Rows(i).Cells(4).Value = ds.Rows(i)(3).ToString
				' Columns 5 and 6 keep the raw id and lm, which the click, edit and label code
				' read back.
				dataGridView1.Rows(i).Cells(5).Value = ds.Rows(i)(0)
				dataGridView1.Rows(i).Cells(6).Value = ds.Rows(i)(1)
			Next i
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub
	
	
	
	Public Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	Public Sub Button4Click(sender As Object, e As EventArgs)

	End Sub
	
	Public Sub Button2Click(sender As Object, e As EventArgs)
		NewItem
	End Sub
	
	private Sub NewItem()
		Dim NG As New NewGrade
		NG.cycle = cycle
		NG.insert = true
		' The new range's upper limit is 20 when the cycle has no ranges, else the lowest existing
		' lm, which is the last row because of the descending sort.
		If ds.Rows.Count = 0 Then
			NG.suprm = 20
		Else
			NG.suprm = ds.Rows(ds.Rows.Count-1)(1)
		End If
		
		NG.ShowDialog
		If NG.OK=True Then
			LoadGrades(cycle)
		End If
		NG.Dispose
	End Sub
	
	Public Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)

	End Sub
	
	Public Sub Button3Click(sender As Object, e As EventArgs)
		DeleteItem
	End Sub
	
	
	
	Public Sub Button5Click(sender As Object, e As EventArgs)
		Dim PM As New PassMark
		PM.numericUpDown1.Value = DBmodule._pm
		PM.ShowDialog
		If PM.upt Then
			toolTip1.SetToolTip(Me.button5, "Pass mark = " & DBmodule._pm)
			textBox4.Text = DBmodule._pm
		End If
		PM.Dispose
	End Sub
	
	
	
	Public Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
		Try
			' Errors raised while the combo box is still being bound are swallowed.
			If comboBox1.SelectedIndex > -1 Then
				cycle=comboBox1.SelectedValue 
				LoadGrades(cycle)
			End If
		Catch
		End Try
	End Sub
	
	Public Sub DataGridView1Click(sender As Object, e As EventArgs)
		Dim isTrue As Boolean = false
		Dim i as integer
		' Only the first selected row counts; delete and edit are enabled only when some row is
		' selected.
		For i=0 To dataGridView1.Rows.Count-1
			If dataGridView1.Rows(i).Selected Then
				isTrue=true
				id = dataGridView1.Rows(i).Cells(5).Value
				Exit For
			End If
		Next
		If isTrue Then
			deleteThisGradeToolStripMenuItem.Enabled=true
			editGradeToolStripMenuItem.Enabled=true
			button3.Visible=True
		Else
			deleteThisGradeToolStripMenuItem.Enabled=false
			editGradeToolStripMenuItem.Enabled=false
			button3.Visible=false
		End If
	End Sub
	
	Public Sub NewGradeToolStripMenuItemClick(sender As Object, e As EventArgs)
		NewItem
	End Sub
	
	Public Sub DeleteThisGradeToolStripMenuItemClick(sender As Object, e As EventArgs)
		DeleteItem
	End Sub
	
	Private Sub DeleteItem()
		' id is whatever the last grid click stored, 0 if none.
		dim sq As String = "DELETE FROM grading WHERE id = " & id
		If MsgBox("Are you sure you want to delete the Grade Range?", vbYesNo) = vbYes Then
			If DBmodule.RunQuery(sq, False, False) Then
				DBmodule.XMessagebox("Grade deleted!", 2, Nothing)
				deleteThisGradeToolStripMenuItem.Enabled=false
				editGradeToolStripMenuItem.Enabled=false
				button3.Visible=false
				LoadGrades(cycle)
				' Also refreshes the shared DBmodule.GTable for this cycle, loading both language
				' remark columns.
				DBmodule.LoadDatatable(DBmodule.GTable,"grading", "cycle="  & cycle , "lm desc","id, lm, grade, remark_en, remark_fr, sremark, points")
			End If
		End If
	End Sub
	
	
	Public Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
		EditItem
	End Sub
	
	Private Sub EditItem()
		Dim no% ,idx% : Dim isTrue As Boolean = false : Dim lml as String = ""
		For no = 0 To dataGridView1.Rows.Count-1
			If dataGridView1.Rows(no).Selected Then
				idx = no : isTrue=true
				Exit For
			End If
		Next
		If isTrue Then 'show edit form
			Dim EditForm as NewGrade = New NewGrade
			Try
				EditForm.cycle = cycle
				EditForm.insert = false
				' As in NewItem, the limit passed is the cycle's lowest lm.
				EditForm.suprm = ds.Rows(ds.Rows.Count-1)(1)
				EditForm.id = dataGridView1.Rows(idx).Cells(5).Value
				EditForm.textBox1.Text=dataGridView1.Rows(idx).Cells(1).Value
				EditForm.textBox2.Text=dataGridView1.Rows(idx).Cells(6).Value
				EditForm.textBox3.Text=dataGridView1.Rows(idx).Cells(4).Value
				EditForm.textBox1.Text=dataGridView1.Rows(idx).Cells(1).Value
				EditForm.numericUpDown1.Value = dataGridView1.Rows(idx).Cells(2).Value
				
				' Builds the same upper bound as the grid text: 20 for the top row, otherwise the
				' lm of the row above.
				If idx = 0 Then
					lml = "AND <= 20"
				Else
					lml = "AND < " & dataGridView1.Rows(idx-1).Cells(6).Value.ToString
				End If
				
				EditForm.label4.Text = lml
				EditForm.insert = false
				
			Catch ex as Exception
				MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error reading data")
			End Try
			
			EditForm.ShowDialog
			
			If EditForm.OK=true Then
				LoadGrades(cycle)
			End If
			
			EditForm.Dispose
		End If
		
	End Sub
	
	Public Sub EditGradeToolStripMenuItemClick(sender As Object, e As EventArgs)
		EditItem
	End Sub
	
	Dim insert As Boolean = true
	Dim id As Integer
	''' <summary>
	''' ds holds the current cycle's grading rows, _dt the cycle list, and cycle the selection that
	''' every reload uses.
	''' </summary>
	Dim ds As New DataTable
	Dim _dt As New DataTable
	Dim cycle As Integer=1
	
End Class
