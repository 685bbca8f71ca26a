' Edits per-class report ranking settings for the current section, one grid row per class, with
' combo columns for rank level (2), ranking basis (3), a per-row choice list (4) and, when the
' report card designer is enabled, a template (5). Load reads two settings and then LoadData fills
' the lookup lists and reads each class with its current-year record. Column 4's choices depend on
' that row's columns 2 and 3, so they are rebuilt on load and whenever either changes. Saving
' writes every row in one transaction, then stores the checkbox setting and closes.
Imports System.Windows.Forms

Public Partial Class ReportSettings
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Decides whether column 5 and button3 are shown and whether the rctx template value is read
	''' and saved.
	''' </summary>
	Dim enabledesign As Boolean = False
	Sub ReportSettingsLoad(sender As Object, e As EventArgs)
		BackColor = clor
		FormStyle(Me, "")
		checkBox1.Checked = StatisticsLessThan5("")
		' Must be set before LoadData, which branches on it.
		enabledesign = EnableRCDesigner("")
		LoadData
	End Sub
	
	Sub LoadData()
		Dim RankMode As New DataTable()
		RankMode.Columns.Add("id",GetType(Integer))
		RankMode.Columns.Add("RL")
		With RankMode.Rows
			.Add(  1, "Class Level")
			.Add(  2, "Specialty Level" )
			.Add(  3, "Stream Level")
		End With
		
		' A column-level DataSource gives every cell in column 2 the same three choices, and
		' ValueMember makes the cells hold 1 to 3.
		Dim T1 As DataGridViewComboBoxColumn = dataGridView1.Columns(2)
		T1.DataSource = RankMode
		T1.ValueMember = "id"
		T1.DisplayMember = "RL"
		
		' Rebuilt on each LoadData. The per-row list code and DataGridView1CellValueChanged both
		' use it to find the text for the column 3 id.
		SBDT = New DataTable()
		SBDT.Columns.Add("id",GetType(Integer))
		SBDT.Columns.Add("SB")
		With SBDT.Rows
			.Add(  1, "Student's Average")
			.Add(  2, "Subjects Passed" )
			.Add(  3, "Subjects Passed and Average")
		End With
		Dim T2 As DataGridViewComboBoxColumn = dataGridView1.Columns(3)
		T2.DataSource = SBDT
		T2.ValueMember = "id"
		T2.DisplayMember = "SB"
		

		' Without the designer, the template column and the button that opens the template editor
		' are hidden.
		If enabledesign Then
		Dim rcdt As New DataTable()
		DBmodule.LoadDatatable ( rcdt , "reportcardtemplates", "", "", "*")
		Dim T3 As DataGridViewComboBoxColumn = dataGridView1.Columns(5)
		T3.DataSource = rcdt
		T3.ValueMember = "id"
		T3.DisplayMember = "tname"
		Else
		dataGridView1.Columns(5).Visible = False
		button3.Visible = False
		End If
		' Clearing first lets LoadData run again after the dialogs close, and keeps x equal to the
		' index of each newly added row.
		dataGridView1.Rows.Clear
		Using cmdClass As New TalneVel()
			Try
				' Because of the inner join, a class is listed only if classesx has a row for it
				' in the current academic year.
				cmdClass.SQL="SELECT * FROM classes INNER JOIN classesx ON (classes.id=clsx AND ayx=" & CurrentAcadYear & ") WHERE sections_id="&sch
				cmdClass.InitializeCommand
				cmdClass.OpenConnection
				cmdClass.DataReader = cmdClass.Command.ExecuteReader
				Dim x As Integer = 0
				If cmdClass.DataReader.HasRows Then
					While cmdClass.DataReader.Read
						dataGridView1.Rows.Add
						dataGridView1.Rows(x).Height = 28
						dataGridView1.Rows(x).Cells(0).Value = cmdClass.DataReader.Item("id")
						dataGridView1.Rows(x).Cells(1).Value = cmdClass.DataReader.Item("classname").ToString
						
						' SetVal turns null or out-of-range stored values into 1, so each cell
						' starts on a valid choice.
						dataGridView1.Rows(x).Cells(2).Value = SetVal( cmdClass.DataReader.Item("rankmode") )
						dataGridView1.Rows(x).Cells(3).Value = SetVal( cmdClass.DataReader.Item("rby") )
						Try
							Dim ClassSBList As New DataTable()
							ClassSBList.Columns.Add("id",GetType(Integer))
							ClassSBList.Columns.Add("SB")
							With ClassSBList.Rows
								.Add(  1, "Registration Number")
								.Add(  2, "Student's Name" )
							End With
							' Example: if column 3 holds 2, option 3 is "Subjects Passed", so the
							' list becomes Registration Number, Student's Name, Subjects Passed.
							For i As Integer = 0 To SBDT.Rows.Count-1
								If dataGridView1.Rows(x).Cells(3).Value = SBDT.Rows(i)(0) Then
									ClassSBList.Rows.Add( 3, SBDT.Rows(i)(1) )
								End If
							Next
							' Option 4 is offered only when the rank level is 1 (Class Level).
							If dataGridView1.Rows(x).Cells(2).Value = 1 Then
								ClassSBList.Rows.Add( 4, "Class and Student's name" )
							End If
							Dim C4 As DataGridViewComboBoxCell = dataGridView1.Rows(x).Cells(4)
							C4.DataSource = ClassSBList
							C4.ValueMember = "id"
							C4.DisplayMember = "SB"
						Catch ex As Exception
							MsgBox(ex.Message)
						End Try
						' The value is set after the cell's list is built. A stored 4 on a row
						' whose rank level isn't 1 is not in that list; DataGridView1DataError
						' hides that combo error.
						dataGridView1.Rows(x).Cells(4).Value =  SetVal( cmdClass.DataReader.Item("sby") )
						If enabledesign Then
							dataGridView1.Rows(x).Cells(5).Value =  ( cmdClass.DataReader.Item("rctx") )
						End If
						x += 1
					End While
				End If
				cmdClass.DataReader.Close
				cmdClass.CloseConnection
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Class Load error")
			End Try
		End Using
	End Sub
	''' <summary>
	''' Returns v when it lies from 1 to 5, otherwise 1. For example, 3 gives 3, while 0, 7 or
	''' DBNull gives 1.
	''' </summary>
	Function SetVal(v As Object) As Integer
		If v Is DBNull.Value Then
			Return 1
		ElseIf v>0 And v<6 Then
			return v
		End If
		Return 1
	End Function
	
	Private pp As DataGridViewCellEventArgs
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		pp = e
	End Sub	
	
	''' <summary>
	''' Uses the same list rule as LoadData. The current column 4 value is kept, so it may no longer
	''' be in the new list.
	''' </summary>
	Sub DataGridView1CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
		If e.ColumnIndex = 3 or  e.ColumnIndex = 2 Then
			Try
				Dim ClassSBList As New DataTable()
				ClassSBList.Columns.Add("id",GetType(Integer))
				ClassSBList.Columns.Add("SB")
				With ClassSBList.Rows
					.Add(  1, "Registration Number")
					.Add(  2, "Student's Name" )
				End With
				For i As Integer = 0 To SBDT.Rows.Count-1
					If dataGridView1.Rows(e.RowIndex).Cells(3).Value = SBDT.Rows(i)(0) Then
						ClassSBList.Rows.Add( 3, SBDT.Rows(i)(1) )
					End If
				Next
				If dataGridView1.Rows(e.RowIndex).Cells(2).Value = 1 Then
					ClassSBList.Rows.Add( 4, "Class and Student's name" )
				End If
				Dim C4 As DataGridViewComboBoxCell = dataGridView1.Rows(e.RowIndex).Cells(4)
				C4.DataSource = ClassSBList
				C4.ValueMember = "id"
				C4.DisplayMember = "SB"
			Catch ex As Exception
			End Try
		End If
	End Sub
	
	
	Dim SBDT As New DataTable()
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		Dim OK As Boolean = False
		Using cmd As New TalneVel()
			Try
				' All rows share one transaction. Parameters are cleared after each UPDATE so the
				' same names can be added again for the next row.
				cmd.InitializeTransaction()
				For i As Integer = 0 To dataGridView1.Rows.Count - 1
					cmd.Command.CommandText = "UPDATE classes SET rankmode=@1, rby=@2, sby=@3 WHERE id=@4"
					cmd.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Int16, 45, df(dataGridView1.Rows(i).Cells(2).Value))
					cmd.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Int16, 45, df(dataGridView1.Rows(i).Cells(3).Value))
					cmd.AddParameter("@3", MySql.Data.MySqlClient.MySqlDbType.Int16, 45, df(dataGridView1.Rows(i).Cells(4).Value))
					cmd.AddParameter("@4", MySql.Data.MySqlClient.MySqlDbType.Int32, 11, dataGridView1.Rows(i).Cells(0).Value)
					
					cmd.Command.ExecuteNonQuery()
					cmd.Command.Parameters.Clear()
					If enabledesign Then
						' Inserts or updates the class's template for the current academic year.
						' df turns an empty template cell into 1.
						Dim CmdString As String = String.Format("INSERT IGNORE INTO classesx (ayx, clsx, rctx) VALUES ({0}, {1}, {2}) ON DUPLICATE KEY UPDATE rctx={2}", CurrentAcadYear, dataGridView1.Rows(i).Cells(0).Value, df(dataGridView1.Rows(i).Cells(5).Value))
						cmd.ExecuteTransaction( CmdString )
					End If
				Next
				cmd.CommitTransaction()
				OK = True
			Catch ex As Exception
				' Any failure undoes every row's changes, and the form stays open.
				cmd.RollbackTransaction()
				Messagebox.Show(ex.Message, "Error Saving data")
			End Try
		End Using
		If OK Then
			' The checkbox setting is stored only after a successful commit.
			StatisticsLessThan5(checkBox1.Checked)
			Me.Close()
		End If
	End Sub
	
	''' <summary>
	''' Nothing or DBNull gives 1; any other value is converted to Integer.
	''' </summary>
	Function df(v As Object) As Integer
		If v Is Nothing or v Is DBNull.Value Then
			Return 1
		End If
		Return v
	End Function
	
	Sub DataGridView1DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
		' Only the invalid-combo-value error is suppressed; other data errors still throw.
		If e.Exception.Message = "DataGridViewComboBoxCell value is not valid." Then
			e.ThrowException = False
		End If
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
		With new ReportTemplates()
			.ShowDialog
			' The grid is reloaded only when the template editor reports OK, so column 5 picks up
			' changed templates.
			If .OK Then
				LoadData
			End If
			.Dispose
		End With
	End Sub
	
	Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
		With new YearsReport
			.ShowDialog (Me)
			.Dispose
		End With
		' Reloads every time, because the dialog may change the classes or year records that
		' LoadData reads.
		LoadData()
	End Sub
End Class
