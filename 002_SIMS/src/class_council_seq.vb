' Shows a class council sheet for one exam. Each student of the chosen class gets a weighted
' average, a rank and one editable column per council item. LoadCC rebuilds the item columns and
' runs a single query that pivots council records and averages test results, then sets Loaded.
' Timer1Tick waits for that flag and calls DisplayGrid, which fills the rows, colours averages
' against _pm and computes ranks. DataGridView1CellEndEdit writes each valid item edit straight
' back to class_council_record.
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Collections

Partial Public Class class_council_seq
	Public cls As Integer = 0
	''' <summary>
	''' ser narrows the student list only when above zero, and strm is applied only when ser is also
	''' above zero.
	''' </summary>
	Public ser As Integer = 0
	Public strm As Integer = 0
	Public cn As String = ""
	
	Dim grad As Integer = 0
	Dim tt As Integer = 0
	Dim pp As DataGridViewCellEventArgs
	Dim DDL As New Hashtable
	Dim RankLevel As Integer = 0
	Dim Reader As MySqlDataReader
	''' <summary>
	''' LoadCC sets this False when it starts and True once DT is filled, and the timer waits on it
	''' before drawing.
	''' </summary>
	Dim Loaded As Boolean = False
	''' <summary>
	''' Row i of ST ties the SQL alias cc{i} to grid column 4+i, so the query, the columns and
	''' DisplayGrid must all walk ST in the same order.
	''' </summary>
	Dim ST As New DataTable
	Dim DT As New DataTable
	''' <summary>
	''' This exam id is used both to read and to save council records, so edits are stored against
	''' the exam currently shown.
	''' </summary>
	Dim seq As Integer
	
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent
    End Sub
    
    Sub Button1Click(sender As Object, e As EventArgs)
    	Me.Close
    End Sub
    
    Sub Class_council_seqLoad(sender As Object, e As EventArgs)
    	Me.BackColor = clor
    	FormStyle(Me, "")
    	LoadCombo(comboBox1, "exam", "e_name", "id", CurrentSeq, "e_term=" & CurrentTerm, "e_exam, e_name", "")
    	label2.Text = ""
    	LoadCC
    End Sub
    
    Sub LoadCC()
    	dataGridView1.Rows.Clear
    	Loaded = False
    	' The timer is started before loading so that it can call DisplayGrid once Loaded turns
    	' True.
    	timer1.Enabled = True
    	dataGridView1.Visible = False
    	' The first two columns (number and name) are kept, and all item columns are rebuilt
    	' because the item list can change.
    	Do While dataGridView1.Columns.Count > 2
    		dataGridView1.Columns.RemoveAt(2)
    	Loop
    	
    	Dim ExamColAvSql As String = "", cc As String
    	seq = CurrentSeq
    	If comboBox1.SelectedIndex > -1 Then seq = comboBox1.SelectedValue

		Dim d As DataTable = getdatatable("SELECT id FROM test WHERE t_exam = " & seq, "", True, 0)
		Dim f As New List(Of String)
		For i As Integer = 0 To d.Rows.Count - 1
			f.Add(String.Format("r_test={0}", d.rows(i)("id")))
		Next
		If f.Count = 0 Then f.Add("FALSE") ' an exam with no tests has no average
		' Marks are weighted by r_coef over this exam's tests only, and a missing mark drops its
		' coefficient from the divisor: marks 12 (coef 1) and 15 (coef 2), with a third test
		' unmarked, give (12+30)/3 = 14.00.
		ExamColAvSql = String.Format(", ROUND(SUM(IF({0}, r_coef*r_mark, NULL))/SUM(IF({0}, IF(r_mark IS NULL, 0, r_coef), 0)), 2) as av", String.Join(" OR ", f.ToArray))

    	Dim coln As New DataGridViewTextBoxColumn
    	coln.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    	coln.DefaultCellStyle.Padding = New Padding(4,0,5, 0)
    	coln.HeaderText = "Average"
    	coln.ReadOnly = True
    	coln.Width = 80
    	' Average becomes column 2 and Rank column 3, and DisplayGrid and the ranking depend on
    	' these indexes.
    	dataGridView1.Columns.Add(coln)
   	
    	coln = New DataGridViewTextBoxColumn
    	coln.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    	coln.DefaultCellStyle.Padding = New Padding(4,0,5, 0)
    	coln.HeaderText = "Rank"
    	coln.ReadOnly = True
    	coln.Width = 80
    	dataGridView1.Columns.Add(coln)
    	
    	ST = New DataTable()
    	LoadDatatable2(ST, "SELECT id, cc_name FROM class_council_item")
    	cc = ""	
    	For i As Integer = 0 To ST.Rows.Count - 1
    		cc &= ", SUM(IF(ccr_item=" & ST.Rows(i)(0) & ", ccr_value, NULL)) as cc" & i 
    		coln = New DataGridViewTextBoxColumn
	    	coln.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
	    	coln.DefaultCellStyle.Padding = New Padding(4,0,5, 0)
	    	coln.Width = 80
	    	' The item id kept in Tag is the ccr_item value used when an edit is saved.
	    	coln.Tag = ST.Rows(i)(0)
	    	coln.HeaderText = ST.Rows(i)(1)
	    	dataGridView1.Columns.Add(coln)
    	Next
    	
    	' The overall average weights each subject average by its coef, and subjects with no
    	' average are left out of the divisor.
    	Dim AvSql As String = ", ROUND(SUM(av*coef)/SUM(IF(av IS NULL, 0, coef)), 2) as av", ccSql As String, ernsSql As String
    	ccSql = "SELECT ccr_snum, ccr_seq, ccr_year" & cc & " FROM class_council_record WHERE ccr_year=" & CurrentAcadYear & " AND ccr_seq=" & seq & " GROUP BY ccr_snum"
		' The LEFT JOIN keeps students who have no council records, and their item cells come back
		' NULL.
		ernsSql = "SELECT snum, sname, X.* " & AvSql & " FROM students INNER JOIN registration ON (snum=students_snum) LEFT JOIN (" & ccSql & ") X ON (acadyears_id=ccr_year AND snum=ccr_snum AND ccr_seq=" & seq & ")"
 		' ER gives one row per subject per student, and the outer GROUP BY snum folds these into
 		' one row per student.
 		ernsSql &=	" LEFT JOIN (SELECT r_year, r_subj, r_snum, coef " & ExamColAvSql & " FROM results INNER JOIN exam_result ON (r_year=registration_acadyears_id AND r_subj=subjects_id AND r_snum=registration_students_snum) GROUP BY r_year, r_snum, r_subj) ER ON (acadyears_id=r_year AND snum=r_snum)"
    	ernsSql &= String.Format(" WHERE del=0 AND class_series_classes_id = {0} AND acadyears_id = {1}", cls, CurrentAcadYear)
		If ser > 0 Then
	    	ernsSql &= String.Format(" AND class_series_series_id = {0}", ser)
	    	If strm > 0 Then
	    		ernsSql &= String.Format(" AND class_series_streams_id = {0}", strm)
	    	End If
	    End If
	    ernsSql &= " GROUP BY snum"
    	ernsSql &= " ORDER BY av DESC"

    	LoadDatatable2(DT, ernsSql)
    	Loaded = True
    End Sub
    
    Sub DisplayGrid()
		Try
	    	For i As Integer = 0 To DT.Rows.Count - 1
	    		dataGridView1.Rows.Add
	    		dataGridView1.Rows(i).Cells(0).Value = DT.Rows(i).Item("snum").ToString
	    		dataGridView1.Rows(i).Cells(1).Value = DT.Rows(i).Item("sname").ToString
	    		dataGridView1.Rows(i).Cells(2).Value = DT.Rows(i).Item("av")
    			dataGridView1.Rows(i).Cells(2).Style.Font = new Font("Arial", 13, FontStyle.Bold)
	    		' A missing average or one below _pm shows average and rank in red, and any other
	    		' average shows them in green.
	    		If DT.Rows(i).Item("av") Is DBNull.Value OrElse DT.Rows(i).Item("av") < _pm Then
	    			dataGridView1.Rows(i).Cells(2).Style.ForeColor = Color.Red
	    			dataGridView1.Rows(i).Cells(3).Style.ForeColor = Color.Red
	    		Else
		    		dataGridView1.Rows(i).Cells(2).Style.ForeColor = Color.Green
		    		dataGridView1.Rows(i).Cells(3).Style.ForeColor = Color.Green
	    		End If
    			dataGridView1.Rows(i).Cells(3).Style.Font = new Font("Arial", 13, FontStyle.Bold)
	    		
    			For j As Integer = 0 To ST.Rows.Count - 1
	    			dataGridView1.Rows(i).Cells(4 + j).Value = DT.Rows(i).Item("cc" & j)
	    			dataGridView1.Rows(i).Cells(4 + j).Style.Font = new Font("Arial", 13, FontStyle.Bold)
	    		Next

	    		dataGridView1.Rows(i).Height = 30
	    	Next
	    	label2.Text = DT.Rows.Count & " Record(s)"
	    	' update pass ranks
	    	For i As Integer = 0 To dataGridView1.Rows.Count - 1
	    		' The rank is one plus the number of rows with a strictly higher average, so ties
	    		' share a rank: 15, 12, 12, 9 rank as 1, 2, 2, 4.
	    		Dim pc As Integer = 0, pavg As Decimal = 0
	    		' A row with no average is ranked as if its average were 0.
	    		If dataGridView1.Rows(i).Cells(2).Value IsNot DBNull.Value Then pavg = dataGridView1.Rows(i).Cells(2).Value
	    		For j As Integer = 0 To dataGridView1.Rows.Count - 1
	    			If Not dataGridView1.Rows(j).Cells(2).Value Is DBNull.Value AndAlso dataGridView1.Rows(j).Cells(2).Value > pavg Then
	    				pc += 1
	    			End If
	    		Next
	    		dataGridView1.Rows(i).Cells(3).Value = pc + 1
	    	Next
	    	
	    	label3.Visible = False
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
    	' The grid is shown even when filling failed and the error was reported.
    	dataGridView1.Visible = True
    End Sub
    
    Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
    	Dim Errmsg As String
    	If lng = "en" Then
    		Errmsg = "Incorrect Mark Entered"
    	Else
    		Errmsg = "La note inadmissible est entrée"
    	End If
    	Dim cell As DataGridViewCell = dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
    	' An empty cell saves nothing, and any stored value stays in the database.
    	If Not cell.Value Is DbNull.Value AndAlso Not cell.Value Is Nothing AndAlso Trim(cell.Value.ToString) <> "" Then
    		If IsNumeric(cell.Value.ToString) Then
    			cell.Style.BackColor = Color.White
    			cell.ToolTipText = ""
    			cell.ErrorText = ""

				Dim mark As String = "NULL"
				If Not cell.Value Is DbNull.Value AndAlso Not cell.Value Is Nothing AndAlso Trim(cell.Value.ToString) <> "" Then
					mark = "'" & cell.Value.ToString & "'"
				End If

    			' ON DUPLICATE KEY replaces the stored value when the record already exists.
    			Dim SQLq As String = "INSERT INTO class_council_record (ccr_snum, ccr_year, ccr_seq, ccr_item, ccr_value) VALUES ('{0}', {1}, {2}, {3}, {4}) ON DUPLICATE KEY UPDATE ccr_value={5}"
    			SQLq = String.Format(SQLq, dataGridView1.Rows(e.RowIndex).Cells(0).Value, CurrentAcadYear, seq, dataGridView1.Columns(e.ColumnIndex).Tag, mark, mark)
	    		If mark = "NULL" Then
		    		SQLq = "DELETE FROM class_council_record WHERE ccr_snum='{0}' AND ccr_year = {1} AND ccr_seq = {2} AND ccr_item = {3}"
			    	SQLq = String.Format(SQLq, dataGridView1.Rows(e.RowIndex).Cells(0).Value, CurrentAcadYear, seq, dataGridView1.Columns(e.ColumnIndex).Tag)
	    		End If
    			If Not RunQuery(SQLq, False, False) Then
		    		MessageBox.Show("Error saving data")
    			End If
    		Else
    			' An invalid entry is flagged but left in the cell and not saved.
    			cell.Style.BackColor = Color.LightPink
    			cell.ErrorText = Errmsg
	  			cell.ToolTipText = Errmsg
    		End If
    	End If
    	cell = Nothing
 	End Sub
    
    Sub Timer1Tick(sender As Object, e As EventArgs)
    	If Loaded Then
	    	' The timer is stopped before DisplayGrid runs, so the rows are added once per load.
	    	timer1.Enabled = False
	    	DisplayGrid
    	End If
    End Sub
    
    Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
    	Dim cc As New DC_items
    	cc.ShowDialog
    	' The grid is rebuilt only when the dialog reports OK, since the items and so the columns
    	' may have changed.
    	If cc.OK Then
    		LoadCC
    	End If
    	cc.Dispose
    End Sub
    
    Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
		' Choosing another exam rebuilds the sheet for its tests and council records.
		LoadCC
    End Sub
    
End Class
