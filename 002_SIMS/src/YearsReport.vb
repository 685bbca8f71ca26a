' Lets the user choose an academic year, shows the classes linked to that year with a competency
' flag and a report card template for each, and saves changes back. Loading fills the year grid
' and selects the newest year. Clicking a year row sets the shared yr field and reloads the class
' grid through loadYear, which offers to seed an empty year through populateClasses. Save sends
' one batch of SQL built from every class row in a single DBSQL call. The checkbox and combo box
' only fill grid columns in bulk, so nothing is stored until Save.
Public Partial Class YearsReport
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Id of the year whose classes are shown; loadYear, Button2Click and populateClasses all read
	''' it, so it must be set first. It stays 0 until a year exists or is clicked.
	''' </summary>
	Dim yr As integer = 0
	Dim RT as DataTable
	
	Sub YearsReportLoad(sender As Object, e As EventArgs)
		Me.BackColor=clor
		FormStyle(Me,"")
		' Years come newest first, so row 0 is the latest start year and becomes the default.
		Dim dt As DataTable = getdatatable("SELECT * FROM acadyears ORDER BY year_start DESC", "", True, 0)
		RT = getdatatable("SELECT * FROM reportcardtemplates", "", True, 0)
		comboBox1.DataSource = RT.Copy()
		comboBox1.DisplayMember= "tname"
		comboBox1.ValueMember= "id"
		
		For i As Integer = 0 To dt.Rows.Count - 1
			dataGridView1.Rows.Add()
			dataGridView1.Rows(i).Cells(0).Value = dt.Rows(i)("id")
			dataGridView1.Rows(i).Cells(1).Value = dt.Rows(i)("academic_year").toString
		Next
		If dt.Rows.Count > 0 Then
			yr = dt.Rows(0)("id")
			loadYear()
		End If
		' Cleared so no template looks chosen until the user commits one, which then applies to
		' all rows.
		comboBox1.SelectedIndex = -1
		
		
		' Column 3 shows template names for the stored ids; a cell value with no matching id
		' raises DataGridView2DataError.
		Dim colX As DataGridViewComboBoxColumn = Me.dataGridView2.Columns(3)
		colX.DataSource = RT
		colX.ValueMember = "id"
		colX.DisplayMember = "tname"
	End Sub
	
	''' <summary>
	''' Shows only classes that have a classesx row for yr. If there are none and the user agrees,
	''' it seeds the year and calls itself again, so a seed that adds nothing asks again.
	''' </summary>
	Sub loadYear()
		comboBox1.SelectedIndex = -1
		checkBox1.Checked = False
		dataGridView2.Rows.Clear
		Dim dt As DataTable = getdatatable("SELECT * FROM classes INNER JOIN classesx ON (classes.id="&  _
		                                   "clsx AND ayx=" & yr & ") WHERE sections_id=" & sch, "", True, 0)
		For i As Integer = 0 To dt.Rows.Count - 1
		    dataGridView2.Rows.Add()
		    dataGridView2.Rows(i).Cells(0).Value = dt.Rows(i)("id")
		    dataGridView2.Rows(i).Cells(1).Value = dt.Rows(i)("classname").toString
		    dataGridView2.Rows(i).Cells(2).Value = dt.Rows(i)("comp_basedx")
		    dataGridView2.Rows(i).Cells(3).Value = dt.Rows(i)("rctx")
		Next
		If dt.Rows.Count = 0 then
			If MsgBox("Classes are not populated in this year, Do you want to populate?", msgboxstyle.YesNo) = vbYes then
				populateClasses
				loadYear
			End If
		End if
	End Sub
	
	Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		' A header click gives RowIndex -1 and is ignored.
		If e.RowIndex < 0 Then Return
		yr = dataGridView1.Rows(e.RowIndex).Cells(0).Value
		loadYear()
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	''' <summary>
	''' For each row, a DBNull cell becomes the SQL word NULL. A ticked flag sets sequence weights
	''' to 0 and exam weights to 100, but only on offers where ex1percent&lt;100. An unticked flag
	''' resets 30/30/40, but only where ex1percent=100, so rows already in the target form are left
	''' unchanged. Example: class 5, year 3, unticked gives "...WHERE ay_id=3 AND classes_id=5 AND
	''' ex1percent=100".
	''' </summary>
	Sub Button2Click(sender As Object, e As EventArgs)
		Dim ss As New List(Of String)
		For i As Integer = 0 to dataGridView2.Rows.Count-1
			Dim rd As String = "NULL"
			If Not dataGridView2.Rows(i).Cells(3).Value Is DBNull.Value Then
				rd = dataGridView2.Rows(i).Cells(3).Value
			End If
			Dim cb as String = "NULL"
			Dim [cbool] As Boolean = False
			If Not dataGridView2.Rows(i).Cells(2).Value Is DBNull.Value Then
				cb = dataGridView2.Rows(i).Cells(2).Value
				[cbool] = dataGridView2.Rows(i).Cells(2).Value
			End If
			If [cbool] Then
				ss.Add(String.Format("UPDATE subject_offers SET seq1percent=0, seq2percent=0,"&  _
				                     " ex1percent=100, seq3percent=0, seq4percent=0, ex2percent=100,"&  _
				                     " seq5percent=0, seq6percent=0, ex3percent=100 WHERE "&  _
				                     "ay_id={0} AND classes_id={1} AND ex1percent<100",  _
				                     yr, dataGridView2.Rows(i).Cells(0).Value))
			Else
				ss.Add(String.Format("UPDATE subject_offers SET seq1percent=30, seq2percent=30,"&  _
				                     " ex1percent=40, seq3percent=30, seq4percent=30, ex2percent=40,"&  _
				                     " seq5percent=30, seq6percent=30, ex3percent=40 WHERE "&  _
				                     "ay_id={0} AND classes_id={1} AND ex1percent=100", yr, 		  _
				                     dataGridView2.Rows(i).Cells(0).Value))
			End If
			
			' Arguments are passed as rd, cb, class id, yr, so {2},{3} fill clsx and ayx. An
			' existing class/year row is updated instead of added.
			Dim y As String = "INSERT INTO classesx (clsx, ayx, rctx, comp_basedx) VALUES "&  _
			                  "({2}, {3}, {0}, {1}) ON DUPLICATE KEY UPDATE "&  _
			                  "rctx={0}, comp_basedx={1}"
			ss.Add(String.Format(y, rd, cb, dataGridView2.Rows(i).Cells(0).value, yr))
		Next
		' The message appears only when DBSQL returns True.
		If DBSQL(ss, "", True) Then MsgBox("Saved successfully")
	End Sub
	
	Sub CheckBox1Click(sender As Object, e As EventArgs)
		Try
			Dim v As Boolean = checkBox1.Checked
			For i As Integer = 0 to dataGridView2.Rows.Count-1
				dataGridView2.Rows(i).Cells(2).Value=v
			Next
		Catch ex As Exception
			
		End Try
	End Sub
	
	Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
		Try
			' A failed conversion ends the loop, leaving rows partly filled; the error is
			' swallowed.
			Dim v As Integer = comboBox1.SelectedValue
			For i As Integer = 0 to dataGridView2.Rows.Count-1
				dataGridView2.Rows(i).Cells(3).Value=v
			Next
		Catch ex As Exception
			
		End Try
	End Sub
	
	Sub DataGridView2CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	
	''' <summary>
	''' A positive year replaces yr. INSERT IGNORE keeps any class/year and subject offer rows that
	''' already exist.
	''' </summary>
	Sub populateClasses(Optional ByVal year As Integer = 0)
		If year > 0 Then yr = year
		Try
			Dim cls As DataTable = getdatatable("SELECT id, comp_based, rct FROM classes", "", True, 0)
			Dim dt As DataTable = getdatatable("SELECT * FROM subject_offers GROUP BY classes_id, series_id, subjects_id", "", True, 0)
			Dim ss As New List(Of String)
			For i As Integer = 0 to cls.Rows.Count-1
			    Dim comp As Integer = 0
			    Dim rt As String = cls.Rows(i)("rct").ToString
				If cls.Rows(i)("rct") Is DBNull.Value  Then
					rt= "NULL"   
				End If
				' comp stays 0 when the flag is NULL or false.
				If Not cls.Rows(i)("comp_based") Is DBNull.Value AndAlso cls.Rows(i)("comp_based") = True Then
					comp = 1
				End If
				ss.Add(String.Format("INSERT IGNORE INTO classesx (ayx, clsx, "&  _
				                     "comp_basedx, rctx) VALUES ({0}, {1}, "&  _
				                     "{2}, {3})", yr, cls.Rows(i)("id"), comp, rt))
			Next
			' Copies one offer per class, series and subject group, swapping ay_id for yr.
			For i As Integer = 0 To dt.Rows.Count-1
				Dim sb As New Text.StringBuilder
				sb.Append("INSERT IGNORE INTO subject_offers (ay_id")
				Dim v As New Text.StringBuilder
				v.Append(" VALUES (")
				v.Append(yr)
				For j As Integer = 0 To dt.Columns.Count - 1
					If Not dt.Columns(j).ColumnName = "ay_id" Then
						v.Append(", ")
						sb.Append(", ").Append(dt.Columns(j).ColumnName)
						' The type name without "System." selects the format. Int32 is written
						' raw. Decimal has commas turned into points. Anything else is quoted with
						' its single quotes doubled, so O'Neil becomes 'O''Neil'.
						Dim ty As String = dt.Columns(j).DataType.ToString
						ty = ty.Replace("System.","")
						If dt.Rows(i)(j) Is DBNull.Value Then
							v.Append("NULL")
						Else
							Select Case ty.ToLower
								Case "int32"
									v.Append(dt.Rows(i)(j))
								Case "decimal"
									v.Append(dt.Rows(i)(j).ToString.Replace(",","."))
								Case Else
									v.Append("'").Append(dt.Rows(i)(j).ToString.Replace("'","''")).Append("'")
							End Select
						End If
					End If
				Next
				sb.Append(")")
				v.Append(");")
				ss.Add(sb.Append(v.ToString).ToString)
			Next
			DBSQL(ss, "", True)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error populating classes")
		End Try
	End Sub
	
	Sub PopulateClassesToolStripMenuItemClick(sender As Object, e As EventArgs)
		populateClasses 
		loadYear
	End Sub
	
	Sub DataGridView2DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
		Try
			' A value the cell can't take is replaced by DBNull, which Save writes as NULL.
			dataGridView2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DBNull.Value
		Catch ex As Exception
			
		End Try
	End Sub
End Class
