' Shows and edits one assessment period's marks for a class as a grid, with one student per row
' and one subject per column, and writes changed marks back to the results table. LoadData fills
' the Subj and Mks tables and the grid. The two picture boxes paint the rotated subject titles and
' the numbered student names, and the scroll handler slides them to stay lined up with the grid.
' CellEndEdit validates and tags each edited cell, Button2Click saves the tagged cells in one
' transaction, and savePending makes closing or switching period ask first. The caller must set
' cls, spec, strm and clsname before the form loads, because loading reads them.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Drawing2D

Public Partial Class Broadsheet
	''' <summary>
	''' Subjects offered to the class, one row per grid column and in the same order; its rows
	''' supply the subject ids and titles.
	''' </summary>
	Dim Subj As New DataTable
	''' <summary>
	''' Marks pivoted to one row per student: snum, sname, then col0, col1 and so on, matching grid
	''' columns by index; grid row r belongs to Mks row r.
	''' </summary>
	Dim Mks As New DataTable
	''' <summary>
	''' Row height in pixels, copied from the grid in PictureBox2Paint and used by the scroll
	''' handler to offset the name strip.
	''' </summary>
	Dim h As Integer = 10
	''' <summary>
	''' Column width shared by the grid columns and the painted subject headers so they line up.
	''' </summary>
	Dim w As Integer = 50
	''' <summary>
	''' Name of the results column being shown and saved, such as seq3 or exam2; it is placed
	''' directly into SQL text.
	''' </summary>
	Dim seq As String = "seq1"
	
	Public cls As Integer
	Public spec As Integer
	Public strm As Integer
	Public clsname As String
	''' <summary>
	''' Set when any cell edit ends, and cleared only by a committed save or by a No at the
	''' period-switch prompt.
	''' </summary>
	Dim savePending As Boolean = False
	
	Sub New()
		
		Me.InitializeComponent()
		Label4.Text = ""
	End Sub
	
	Sub BroadsheetLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")

		' The header strip matches panel1's height and the name strip matches panel2's width; both
		' start at the origin and are then moved by DataGridView1Scroll.
		pictureBox1.Height = panel1.Height
		pictureBox2.Width = panel2.Width
		pictureBox1.Location = New Point(0,0)
		pictureBox2.Location = New Point(0,0)
		' The context menu offers the two sequences and the exam of the current term, so term 2
		' gives seq3, seq4 and exam2.
		Select Case CurrentTerm
			Case 1
				CMSExams.Items.Add("seq1")
				CMSExams.Items.Add("seq2")
				CMSExams.Items.Add("exam1")
			Case 2
				CMSExams.Items.Add("seq3")
				CMSExams.Items.Add("seq4")
				CMSExams.Items.Add("exam2")
			Case 3
				CMSExams.Items.Add("seq5")
				CMSExams.Items.Add("seq6")
				CMSExams.Items.Add("exam3")
				
		End Select
		For i As Integer = 0 To CMSExams.Items.Count - 1
			AddHandler CMSExams.Items(i).Click, AddressOf Me.CMSItemClick
		Next
		
		label2.Text = clsname
		' With the global exam flag set in term 3, seq becomes exam3; otherwise it follows
		' CurrentSeq.
		If exm = TRUE Then
			seq = "exam" & CurrentTerm
		Else
			seq = "seq" & CurrentSeq
		End If
		Me.LoadData
		
	End Sub
	
	Sub LoadData
		dataGridView1.SuspendLayout
		Try
			Dim cond, fields As String
			Me.Text = seq & " Broadsheet"
			label4.Text = seq
			cond = "id=subjects_id AND ay_id= " & CurrentAcadYear & " AND classes_id= " & cls & " AND series_id= " & spec
			DBmodule.LoadDatatable(Subj,"subject_offers, subjects", cond, "", "*")
			pictureBox1.Invalidate
			
			
			fields = "snum, sname"
		
			Dim col As DataGridViewTextBoxColumn
			dataGridView1.Columns.Clear

			' Each grid column's HeaderText holds the subject id rather than its title, because
			' Button2Click reads it back as subjects_id; the visible title is painted by
			' PictureBox1Paint.
			For i As Integer = 0 To Subj.Rows.Count - 1
				col = New DataGridViewTextBoxColumn
				col.Name = "col" & i
				col.HeaderText = Subj.Rows(i).Item("id")
                col.MaxInputLength = 5 'decimal with 2 after the point
				col.Width = w
				dataGridView1.Columns.Add(col)
				' Subject Marks
				fields &= ", SUM(if(subjects_id=" & Subj.Rows(i).Item("id") & ", " & seq & ", Null)) as col" & i
			Next
			
			' The SUM(if(...)) fields pivot results into one column per subject grouped by
			' student. With subject ids 7 and 9 and seq1 they read snum, sname,
			' SUM(if(subjects_id=7, seq1, Null)) as col0, SUM(if(subjects_id=9, seq1, Null)) as
			' col1, and a missing mark comes back NULL. The GROUP BY rides at the end of the
			' condition text.
			DBmodule.LoadDatatable(Mks, "results, students, registration", "students_snum=snum AND students_snum=registration_students_snum AND " & _
									"registration_acadyears_id=acadyears_id AND acadyears_id=" & CurrentAcadYear & _
									" AND class_series_classes_id=" & cls & " AND class_series_series_id=" & spec & _
									" AND class_series_streams_id=" & strm & " AND del=0 GROUP BY snum", "lcase(sname) ASC",fields)
		
			' Rows.Add with a count below one throws, so an empty class adds no rows.
			If Mks.Rows.Count > 0 Then dataGridView1.Rows.Add(Mks.Rows.Count)
			For c As Integer = 0 To Mks.Rows.Count - 1
				For i As Integer = 2 To Mks.Columns.Count - 1
					dataGridView1.Rows(c).Cells(i-2).Value = Mks.Rows(c).Item("col" & (i-2).ToString)
					' Mks columns from index 2 onward are col0 onward, so Mks column i fills grid
					' column i-2; Tag 0 marks a loaded cell that will not be saved.
					dataGridView1.Rows(c).Cells(i-2).Tag =0
					Try
						Dim o As Object = Mks.Rows(c).Item("col" & (i-2).ToString)
						If o IsNot nothing And Not (IsDBNull(o)) Then
							' Only non-null marks are coloured: red below the pass mark _pm, green
							' otherwise; a failed comparison leaves the cell uncoloured.
							If o < _pm Then
								dataGridView1.Rows(c).Cells(i-2).Style.ForeColor = Color.Red
								dataGridView1.Rows(c).Cells(i-2).ToolTipText = "Failed"	
							Else
								dataGridView1.Rows(c).Cells(i-2).Style.ForeColor = Color.Green
								dataGridView1.Rows(c).Cells(i-2).ToolTipText = "Passed"
							End If
						End If
					Catch ex As Exception
						
					End Try
				Next
   			Next
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error Loading Data")
		End Try
		dataGridView1.ResumeLayout
		pictureBox2.Invalidate
	End Sub
	
	Sub PictureBox1Paint(sender As Object, e As PaintEventArgs)
		Dim s As New StringFormat
		s.Alignment = StringAlignment.Near
		s.LineAlignment = StringAlignment.Center
		s.Trimming = StringTrimming.EllipsisWord
		
		Dim g As Graphics=e.Graphics
		Dim x As Integer = 0
		Dim r As New Rectangle(0, 0, 40, panel1.Height)
		Dim txt As String
		Try
			For i As Integer = 0 To Subj.Rows.count - 1
				r.X = x
				r.Width = w
				' Reapplies w to each grid column on every paint so header cells and grid columns
				' keep the same width.
				dataGridView1.Columns(i).Width = w
				g.DrawRectangle(New Pen(Brushes.Black), r)
				txt = Subj.Rows(i).Item("subject_title").ToString
				' Translating to the cell's bottom-left corner and rotating by -90 makes the title
				' run upward; the text rectangle swaps height and width because the axes are
				' turned.
				g.TranslateTransform(x, r.Height)
				g.RotateTransform(-90)
				g.DrawString(txt, New Font("Arial", 9),Brushes.Black, New Rectangle(0,0, r.Height, r.Width),s)
				g.ResetTransform
				x = x + r.Width
			Next
			' The strip widens to the total header width so it can slide under panel1 as the grid
			' scrolls sideways.
			pictureBox1.Width = x + 2
		Catch ex As Exception
			g.Clear(Color.Red)
			g.DrawString("Error", New Font("Arial", 12),Brushes.Black, New Rectangle(0,0, 70, 500),s)	
		End Try
	End Sub
	
	Sub PictureBox2Paint(sender As Object, e As PaintEventArgs)
		Dim g As Graphics=e.Graphics
		Dim y As Integer = 0
		Dim r As New Rectangle(0, 0, panel2.Width, 20)
		Dim t As Font= New Font("Arial", 8)
		' This local 30 shadows the field w and is the width of the row-number box; the name box
		' takes the rest of panel2.
		Dim w As Integer = 30
		Dim s As New StringFormat
		s.Alignment = StringAlignment.Near
		s.LineAlignment = StringAlignment.Center
		s.Trimming = StringTrimming.EllipsisWord
		
		If Mks.Rows.Count > 0 Then
			' Copying the grid's row height into h keeps painted names level with the grid rows
			' and gives the scroll handler its step.
			h = dataGridView1.Rows(0).Height
		End If
		
		Dim txt As String
		For i As Integer = 0 To Mks.Rows.count - 1
			r.Y = y
			r.X = 0
			r.Height =h
			r.Width = w
			g.DrawRectangle(New Pen(Brushes.Black), r)
			txt = i+1
			s.Alignment = StringAlignment.Center
			g.DrawString(txt, t,Brushes.Black, r,s)
			r.X = w
			r.Width = panel2.Width - w
			g.DrawRectangle(New Pen(Brushes.Black), r)
			txt = " " & Mks.Rows(i).Item("sname").ToString
			s.Alignment = StringAlignment.Near
			g.DrawString(txt, t,Brushes.Black, r,s)
			y = y + r.Height
		Next
		pictureBox2.Height = y + 2
	End Sub
	
	Sub DataGridView1LocationChanged(sender As Object, e As EventArgs)
		
	End Sub
	
	
	Sub DataGridView1Scroll(sender As Object, e As ScrollEventArgs)
		Dim fvi As Integer
		Try
			' Vertical scrolling moves in whole rows, so the name strip shifts by h times the
			' first visible row; with h of 22 and row 5 on top it sits at -110. FirstDisplayedCell
			' is Nothing on an empty grid, and the resulting exception is swallowed.
			fvi = dataGridView1.FirstDisplayedCell.RowIndex
			pictureBox2.Location = New Point(0, -1 * h * fvi)
			pictureBox1.Location = New Point(-1 * dataGridView1.HorizontalScrollingOffset, 0)
		Catch ex As Exception
			
		End Try
	End Sub
		
	Sub Panel3Scroll(sender As Object, e As ScrollEventArgs)
		
	End Sub
	
	
	Sub DataGridView1SizeChanged(sender As Object, e As EventArgs)
		' The scroll handler ignores its arguments, so it is reused here to realign the strips
		' after a resize.
		DataGridView1Scroll(Nothing,Nothing)
	End Sub

	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Dim fld As String = ""
		
		' fld is the term digit followed by the position within the term, with the exam as 3. For
		' example, seq4 gives 22, so the update also sets upd22 to TRUE and updtime22 to the
		' current time.
		Select Case seq
			Case "seq1"
				fld = "11"
			Case "seq2"
				fld = "12"
			Case "exam1"
				fld = "13"
			Case "seq3"
				fld = "21"
			Case "seq4"
				fld = "22"
			Case "exam2"
				fld = "23"
			Case "seq5"
				fld = "31"
			Case "seq6"
				fld = "32"
			Case "exam3"
				fld = "33"
		End Select
		Dim updateSQL As String = ", upd" & fld & "=TRUE, updtime" & fld & "=CURRENT_TIMESTAMP "
		' All updates share one transaction; any failure rolls back every mark and leaves
		' savePending set.
		Using lnb As New TalneVel
			Try
				
				lnb.InitializeTransaction
				Dim mk As String
				Dim val As Decimal
				Dim strSQL As String
					For col As Integer = 0 To dataGridView1.Columns.Count - 1
						For r As Integer = 0 To dataGridView1.Rows.Count - 1
							' Only Tag 1 cells are written, meaning cells whose edit ended empty
							' or with a number from 0 to 20; Tag 0 (unchanged) and Tag 2
							' (rejected) cells are skipped.
							If dataGridView1.Rows(r).Cells(col).Tag = 1 Then
								mk = ""
								If dataGridView1.Rows(r).Cells(col).Value Is System.DBNull.Value Then
									mk = ""
								Else
									mk= Trim(dataGridView1.Rows(r).Cells(col).Value.ToString)
								End If
								lnb.Command.Parameters.Clear
								' An empty cell stores NULL in the period column; the student
								' number comes from Mks row r, which matches grid row r.
								If mk = "" Then
									strSQL = "UPDATE results SET " & seq & "=@mk"  & updateSQL & " WHERE " & _
											"registration_students_snum=@snum AND " & _
											"registration_acadyears_id=" & CurrentAcadYear & " AND " & _
											"subjects_id=" & dataGridView1.Columns(col).HeaderText & ";"
									lnb.Command.CommandText = strSQL
							
									lnb.AddParameter("@mk", MySqlDbType.Decimal,20,Nothing)
									lnb.AddParameter("@snum", MySqlDbType.VarChar,0,mks.Rows(r).Item("snum").ToString)
									lnb.Command.ExecuteNonQuery
								Else
									' Text that no longer parses is skipped without an error.
									If Decimal.TryParse(mk, val) = TRUE Then
										strSQL = "UPDATE results SET " & seq & "=@mk"  & updateSQL & " WHERE " & _
											"registration_students_snum=@snum AND " & _
											"registration_acadyears_id=" & CurrentAcadYear & " AND " & _
											"subjects_id=" & dataGridView1.Columns(col).HeaderText & ";"
										lnb.Command.CommandText = strSQL
										lnb.AddParameter("@mk", MySqlDbType.Decimal,20,val)
										lnb.AddParameter("@snum", MySqlDbType.VarChar,0,mks.Rows(r).Item("snum").ToString)
										lnb.Command.ExecuteNonQuery
									End If
								End If
							End If
						Next
					Next
				lnb.CommitTransaction
				savePending = FALSE
				XMessagebox("Data Saved Successfully",4,Nothing)
			Catch ex As Exception
				lnb.RollbackTransaction
				MessageBox.Show(ex.Message, "Error saving data")
			End Try
		End Using
	End Sub
	
	Sub DataGridView1CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	
	Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
		Try
			Dim mk As String = ""
			If dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is System.DBNull.Value Then
				mk = ""
			Else
				mk= Trim(dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString)
				' Tag 2 is set first for any non-null value, and only an empty or valid in-range
				' value raises it to 1, so rejected input stays on screen but is never saved.
				dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag =2
			End If
			If mk = "" Then
				dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.White
				dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag =1
				dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = ""
			Else
				Dim val As Decimal
				If Decimal.TryParse(mk, val) = TRUE Then
					' Accepts 0 to 20 inclusive; 20.5 or -1 parses but turns the cell pink and
					' leaves Tag at 2.
					If (val >= 0) And (val <= 20) Then
						dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.White
					
						If val < _pm Then
							dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
							dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Failed"	
						Else
							dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Green
							dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Passed"
						End If
						dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag =1
					Else
						dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.LightPink
						dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Data out of range"
					End If
				Else
					dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.LightPink
					dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Input data not valid"
				End If
			End If
		Catch ex As Exception
		End Try
		' This is set even when the value was rejected or an exception was caught, so the close
		' prompt still appears.
		savePending = TRUE
	End Sub
	
	''' <summary>
	''' Yes saves first and keeps the form open if the save failed, Cancel keeps it open, and No
	''' closes without saving.
	''' </summary>
	Sub BroadsheetFormClosing(sender As Object, e As FormClosingEventArgs)
		If savePending = TRUE Then
			Dim res As DialogResult = MessageBox.Show("Changes were made without saving. Save changes and close?","Save Prompt",MessageBoxButtons.YesNoCancel)
			If res = DialogResult.Cancel Then
				e.Cancel = TRUE
			End If
			If res = DialogResult.Yes Then
				Button2Click(Nothing,Nothing)
				If savePending = TRUE Then
					e.Cancel = TRUE
				End If
			End If
			If res = DialogResult.No Then
				
			End If
		End If
	End Sub
	
	Sub Label3Click(sender As Object, e As EventArgs)
		' Drops the period menu just below label4.
		CMSExams.Show(label4,New Point(0,label4.Height))
	End Sub
	
	Sub CMSItemClick(sender As Object, e As EventArgs)
		Dim mi As ToolStripItem = sender	
		' Unsaved marks are saved, dropped or kept on screen before another period is loaded, as
		' when the form closes.
		If savePending = TRUE Then
			Dim res As DialogResult = MessageBox.Show("Changes were made without saving. Save changes?","Save Prompt",MessageBoxButtons.YesNoCancel)
			If res = DialogResult.Cancel Then Exit Sub
			If res = DialogResult.Yes Then Button2Click(Nothing,Nothing)
			If savePending = TRUE And res = DialogResult.Yes Then Exit Sub
			savePending = FALSE
		End If
		' The menu item's text is the results column name, so it becomes seq directly before the
		' reload.
		seq = mi.Text
		LoadData
		DataGridView1Scroll(Nothing,Nothing)
	End Sub
End Class
