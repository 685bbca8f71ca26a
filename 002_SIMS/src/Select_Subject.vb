' Lets the user pick subjects from a grid, then either send their IDs to a statistics print
' preview or export sequential pass statistics to an Excel workbook. LoadSubjects fills
' dataGridView1 with each subject's id and title, narrowed by the search box and the radioButton2
' section filter. The selection handler and LoadSubjects keep the Print Selected and Print All
' captions and enabled state in step with the grid. The public field stype, which callers may
' change from its default of 1, picks the statistics class for printing and the report built on
' export. Export goes through contextMenuStrip1, whose Tag records whether it was opened for all
' rows or only the selected ones.
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Public Partial Class Select_Subject
	''' <summary>
	''' With 0, printing goes through Department_statistics2 and export builds the per-class
	''' sequence table. Any other value prints through DeptStatistics, and 1 matches an empty export
	''' case, so the workbook then holds only its title row.
	''' </summary>
	Public stype as Integer = 1
	Public Sub new()
		InitializeComponent()	
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		print(false)
	End Sub
	Sub Button3Click(sender As Object, e As EventArgs)
		print(true)
	End Sub
	''' <summary>
	''' Copies subject IDs from grid column 0 into a one-column SBJ table on the chosen statistics
	''' object, then opens its print preview. With all False only selected rows are copied, and with
	''' none selected SBJ gets the ID column but no rows. Both branches dispose the object once
	''' PrintStat returns, the first by Using and the second in Finally.
	''' </summary>
	Private Sub print(all as Boolean)
		if stype = 0 Then
			Using dsp as New Department_statistics2
				dsp.SBJ.Columns.Add("ID")
				' x counts the rows added so far, so Rows(x) is the row Rows.Add just appended as
				' long as SBJ had no rows before; e.g. selecting grid rows 1 and 4 fills SBJ rows
				' 0 and 1.
				Dim x As Integer = 0 
				For c As Integer = 0 To Me.dataGridView1.Rows.Count-1 
					if all = True Then
						dsp.SBJ.Rows.Add()
						dsp.SBJ.Rows(x).Item(0) = Me.dataGridView1.Rows(c).Cells(0).Value
						x += 1 	
					Else
						If Me.dataGridView1.Rows(c).Selected = True Then 
							dsp.SBJ.Rows.Add()
							dsp.SBJ.Rows(x).Item(0) = Me.dataGridView1.Rows(c).Cells(0).Value
							x += 1
						end if	
					End If
				Next
				dsp.StatType = stype
				dsp.preview = True
				dsp.PrintStat()
			End Using
		Else
			' Any stype other than 0 lands here, including the default 1.
			Dim dsp as DeptStatistics = new DeptStatistics
			Try
				dsp.SBJ.Columns.Add("ID")
				Dim x As Integer = 0 
				For c As Integer = 0 To Me.dataGridView1.Rows.Count-1 
					If all = True Then
						dsp.SBJ.Rows.Add()
						dsp.SBJ.Rows(x).Item(0) = Me.dataGridView1.Rows(c).Cells(0).Value
						x += 1 	
					Else
						If Me.dataGridView1.Rows(c).Selected = True Then 
							dsp.SBJ.Rows.Add()
							dsp.SBJ.Rows(x).Item(0) = Me.dataGridView1.Rows(c).Cells(0).Value
							x += 1
						end if
					End If	
				Next
				dsp.StatType = stype
				dsp.preview = True
				dsp.PrintStat()
			Finally
				if not dsp is Nothing Then
					dsp.Dispose()
				End If
			End Try
		End If
	End Sub
	''' <summary>
	''' Rebuilds the grid from the subjects table, one row per record with id in column 0 and title
	''' in column 1, sorted by upper-cased title. The search text sc only takes effect when
	''' radioButton2 is checked, since extra is appended to that query alone. That branch also
	''' limits rows to shared subjects or those whose sections_id equals sch.
	''' </summary>
	Public Sub LoadSubjects(Optional sc as String = "")
		Dim extra as String = ""
		If sc <> "" Then 
			' Single quotes are doubled so the text stays inside the SQL literal, and lcase on the
			' column matches the lower-cased text TextBox1TextChanged passes; e.g. sc "o'le" gives
			' AND (lcase(subject_title) Like '%o''le%').
			extra = " AND (lcase(subject_title) Like '%" & sc.Replace("'", "''") & "%'"
			extra &= ")"
		End If
		Using x As New TalneVel()
			' Rows are cleared before the query, so a failed load leaves the grid empty while the
			' message box reports why.
			Me.dataGridView1.Rows.Clear()
			Try
				if radioButton2.Checked Then
					x.SQL = "SELECT * From subjects where (shared = true OR sections_id = " & sch & ")" & extra &" ORDER BY ucase(subject_title) ASC;"
				Else
					x.SQL = "SELECT * From subjects ORDER BY ucase(subject_title) ASC;"
				End If
			    x.InitializeCommand()
			    x.OpenConnection()
			    x.DataReader = x.Command.ExecuteReader()
			    ' count is both the index of the row just added and, after the loop, the total
			    ' shown on button3; with no rows Print All is disabled and reads Print All (0).
			    Dim count as Integer = 0
			    If x.DataReader.HasRows = True Then
			    	Do While x.DataReader.Read()
		    			Me.dataGridView1.Rows.Add()
		    			Me.dataGridView1.Rows(count).Cells(0).Value = x.DataReader("id").ToString()
		    			Me.dataGridView1.Rows(count).Cells(1).Value = x.DataReader("subject_title").ToString()
				        count = count + 1
				    Loop
				    button3.Enabled = True
				Else
					button3.Enabled = False
			    End If
			    button3.Text = "Print All (" & count & ")"
			    x.DataReader.Close()
			    x.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message,"Load Subject List")	
			End Try

		End Using
	End Sub
	''' <summary>
	''' Applies the shared colour and form style, then fills the grid with the unfiltered list.
	''' </summary>
	Sub Select_SubjectLoad(sender As Object, e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		LoadSubjects()	
	End Sub
	''' <summary>
	''' label3 sits over the empty search box, so a click on it hands focus to textBox1.
	''' </summary>
	Sub Label3Click(sender As Object, e As EventArgs)
		Me.textBox1.Focus()
	End Sub
	Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
		
	End Sub
	''' <summary>
	''' Counts selected rows to enable Print Selected and show the count in its caption; e.g. three
	''' selected rows give Print Selected (3), and zero disables the button.
	''' </summary>
	Sub DataGridView1SelectionChanged(sender As Object, e As EventArgs)
		Dim count as Integer = 0
		For c As Integer = 0 To Me.dataGridView1.Rows.Count-1
			If Me.dataGridView1.Rows(c).Selected = True
				count +=1
			End If
		Next
		If count > 0 then
			button2.Enabled = true
		else
			button2.Enabled = false
		End If
		button2.Text = "Print Selected (" & count & ")"
	End Sub
	''' <summary>
	''' label3 is shown only while the box is empty. Every edit reloads the grid with the
	''' lower-cased text, and clearing the box reloads without a filter.
	''' </summary>
	Sub TextBox1TextChanged(sender As Object, e As EventArgs)
		if textBox1.TextLength > 0 Then
			label3.Visible = False
		Else
			label3.Visible = True
		End If
		LoadSubjects(lcase(textBox1.Text))	
	End Sub
	''' <summary>
	''' Reloads without a filter even when the search box holds text.
	''' </summary>
	Sub RadioButton2Click(sender As Object, e As EventArgs)
		LoadSubjects()	
	End Sub
	''' <summary>
	''' Tag 1 marks the menu as opened beside Print All, so the export that follows takes every row;
	''' Button5Click sets 0 for selected rows only.
	''' </summary>
	Sub Button4Click(sender As Object, e As EventArgs)
		contextMenuStrip1.Tag = 1
		contextMenuStrip1.Show(button3,new Point(0,button3.Height))	
	End Sub
	''' <summary>
	''' Tag = 1 compares the stored Tag with 1, giving True when the menu was opened from the Print
	''' All side.
	''' </summary>
	Sub ExportToExportToolStripMenuItemClick(sender As Object, e As EventArgs)
		exportData(contextMenuStrip1.Tag = 1)
	End Sub
	''' <summary>
	''' Collects subject IDs, either all rows or only the selected ones, and if the user picks a
	''' file writes one sheet named Statistics. The sheet has a merged title in row 1, then for
	''' stype 0 one section per subject that has data. Each section is a title row, two header rows
	''' and one row per class, followed by a blank row. RowNum tracks the next free row across
	''' sections.
	''' </summary>
	Public Sub exportData(ByVal all as Boolean)
		Dim s As List(Of Integer) = New List(Of Integer)
        For c As Integer = 0 To Me.dataGridView1.Rows.Count - 1
            If all = True Then
            	' Column 0 holds the id as text from LoadSubjects, and it is converted to Integer
            	' on Add.
            	s.Add(Me.dataGridView1.Rows(c).Cells(0).Value)
            Else
                If Me.dataGridView1.Rows(c).Selected = True Then s.Add(Me.dataGridView1.Rows(c).Cells(0).Value)
            End If
        Next
		Dim dlg As SaveFileDialog = New SaveFileDialog()
        dlg.Filter = "Excel Files (*.xlsx)|*.xlsx"
        dlg.FilterIndex = 4
        If dlg.ShowDialog() = DialogResult.OK Then
			' A new workbook is built and written over any existing file when saved.
			Using pck As ExcelPackage = New ExcelPackage()
				Dim sheet1 As ExcelWorksheet = pck.Workbook.Worksheets.Add("Statistics")
                ' A1:AF1 spans the 32 columns the report uses: class, streams, then ten groups of
                ' three.
                Dim cellHead As ExcelRange = sheet1.Cells("A1:AF1")
                cellHead.Merge = True
                cellHead.Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                cellHead.Style.VerticalAlignment = ExcelVerticalAlignment.Center
                cellHead.Style.Fill.PatternType = ExcelFillStyle.Solid
                cellHead.Style.Fill.BackgroundColor.SetColor(Color.LightBlue)
                cellHead.Style.Font.Size = 17
                cellHead.Style.Font.Bold = True
                sheet1.Cells("A1").Value = UCase(Schoolnames(0)) & "    " & Dlookup("academic_year","acadyears", "id=" & CurrentAcadYear, False)
                ' Column 1 holds class names, column 2 the stream count, and columns 3 to 32 the
                ' narrow T, B and G counts.
                For c As Integer = 1 To 32
                    Select Case  c 
				    	case 1
				    		sheet1.Column(c).Width = 25
				    	case 2
				    		sheet1.Column(c).Width = 8
				    	case else
				    		sheet1.Column(c).Width = 4
				    End Select
                Next
                Dim RowNum As Integer = 2
                For i As Integer = 0 To s.Count - 1
		    				Dim si As Integer =s.Item(i)
		    				Select Case stype
		    						case 0
		    							dim sql As String
		    							Dim sb As Text.StringBuilder
					    				sb = new Text.StringBuilder()
					    				' Pivots each competency mark into one of six sequence
					    				' columns: term t with order 1 goes to seq(2t-1) and order
					    				' 2 to seq(2t), e.g. term 2 order 2 lands in seq4. A row
					    				' has one term and one order, so at most one of its six
					    				' columns is non-null.
					    				for t as Integer=1 to 3
					    					sb.Append(string.Format(", CASE WHEN c_term={0} AND c_order=1 THEN c_mk END AS seq{1}", t, 2 * t - 1))
						    				sb.Append(string.Format(", CASE WHEN c_term={0} AND c_order=2 THEN c_mk END AS seq{1}", t, 2 * t))
				    					Next
			    						' UNION joins these with the rows of results for the same
			    						' year and subject, with both shapes using the same six
			    						' sequence columns.
			    						sql = string.format("SELECT c_subj as subjects_id, c_ay as registration_acadyears_id, " & _
			    											"c_snum as registration_students_snum" & sb.ToString & " FROM result_competency WHERE c_ay={0} AND c_subj={1} " & _
			    											"UNION SELECT subjects_id, registration_acadyears_id, registration_students_snum, seq1, seq2, seq3, seq4, " & _
			    											"seq5, seq6 FROM results WHERE registration_acadyears_id={0} AND subjects_id={1}", CurrentAcadYear, si)
			    						' Grouping per subject, year and student with MAX folds
			    						' the scattered single-sequence rows and any results row
			    						' into one row per student. Where both sources give a mark
			    						' for the same sequence, the larger one is kept.
			    						sql = "SELECT subjects_id, registration_acadyears_id, registration_students_snum, Max(seq1) as seq1, " & _
			    								"Max(seq2) as seq2, Max(seq3) as seq3, Max(seq4) as seq4, Max(seq5) as seq5, Max(seq6) as seq6 " & _
			    								"FROM (" & sql & ") results " & _
			    								"GROUP BY subjects_id, registration_acadyears_id, registration_students_snum"
			    								
			    						' Adds gender, class name and class-series-stream keys by
			    						' joining registration, students and classes. det1 to det3
			    						' are non-null when the student has either sequence mark
			    						' of that term, which is what counts as having sat the
			    						' term.
			    						sql = string.format("SELECT gender_id as g, classname, class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm, " & _
			    						"COALESCE(seq1, seq2) as det1, COALESCE(seq3, seq4) as det2, COALESCE(seq5, seq6) as det3, seq1, seq2, seq3, seq4, seq5, seq6 " & _
			    						"FROM (" & sql & ") Res " & _
			    						"INNER JOIN registration ON (registration_acadyears_id=acadyears_id AND registration_students_snum=students_snum) " & _
			    						"INNER JOIN students ON (students_snum=snum) " & _
			    						"INNER JOIN classes ON (id=class_series_classes_id) " & _
			    						"WHERE acadyears_id={0} AND subjects_id={1}", CurrentAcadYear, si)
			    						' Aggregates per classname. strms counts distinct
			    						' class-series-stream combinations, and e, eb and eg count
			    						' students overall and with g 1 or 2. sat1 to sat3 count
			    						' students who sat each term, and s1 to s6 count marks of
			    						' 10 or more, each with b and g variants.
			    						sb = new Text.StringBuilder()
			    						sb.Append("classname, COUNT(DISTINCT concat(cls, '-', ser, '-', strm)) as strms")
			    						sb.Append(", count(*) as e, count(CASE WHEN g = 1 THEN 1 END) as eb, count(CASE WHEN g = 2 THEN 1 END) as eg")
			    						for t as Integer=1 to 3
				    						sb.append(string.format(", count(CASE WHEN det{0} IS NOT NULL THEN 1 END) as sat{0}, " & _
				    												"count(CASE WHEN g = 1 AND det{0} IS NOT NULL THEN 1 END) as satb{0}, " & _
				    												"count(CASE WHEN g = 2 AND det{0} IS NOT NULL THEN 1 END) as satg{0}", t))
				    					Next
			    						for t as Integer=1 to 6
				    						sb.append(string.format(", count(CASE WHEN seq{0} >= 10 THEN 1 END) as s{0}, count(CASE WHEN g = 1 AND seq{0} >= 10 THEN 1 END) as s{0}b, " & _
				    												"count(CASE WHEN g = 2 AND seq{0} >= 10 THEN 1 END) as s{0}g", t))
				    					Next
							    		dim dtable as DataTable = getdatatable("SELECT " & sb.ToString & " FROM (" & sql & ") X  GROUP BY X.classname", "", True, 0)
							    		' A subject with no rows gets no section, and RowNum stays
							    		' where it was.
							    		if dtable.Rows.Count > 0 Then
						    				cellHead = sheet1.Cells(string.format("A{0}:AF{0}", RowNum))
						    				cellHead.Merge = True
											cellHead.Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
								            cellHead.Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
								            cellHead.Style.VerticalAlignment = ExcelVerticalAlignment.Center								            
											sheet1.Cells("A" & RowNum).Value = "SEQUENTIAL PERFORMANCE STATISTICS FOR " & UCase(Dlookup("subject_title","subjects", "id=" & si, False))
											RowNum += 1
											
											' CLASS and STREAMS are merged across both header
											' rows, while the other columns get a group label
											' above and T, B, G below.
											cellHead = sheet1.Cells(string.format("A{0}:A{1}", rownum, rownum+1))
						    				cellHead.Merge = True
											cellHead.Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
											sheet1.Cells("A" & RowNum).Value = "CLASS"
											sheet1.Row(RowNum).Height = 30
											cellHead = sheet1.Cells(string.format("B{0}:B{1}", rownum, rownum+1))
						    				cellHead.Merge = True
											cellHead.Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
											sheet1.Cells("B" & RowNum).Value = "STREAMS"
											for t as Integer=1 to 10
												' sc = 3t places group t in columns 3t to 3t+2, so
												' t=1 covers C:E and t=10 covers AD:AF, which is
												' column 32.
												Dim sc as Integer = t * 3
												cellHead = sheet1.Cells(string.format("{0}{2}:{1}{2}", ColumnNumberToName(sc), ColumnNumberToName(sc + 2), rownum))
						    					cellHead.Merge = True
												cellHead.Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
												dim t1 as String = ""
												Select Case t
													case 1
														t1 = "Enrol"
													case 2
														t1 = "First Term Sat"
													case 3
														t1 = "Sequence 1 Passed"
													case 4
														t1 = "Sequence 2 Passed"
													case 5
														t1 = "Second Term Sat"
													case 6
														t1 = "Sequence 3 Passed"
													case 7
														t1 = "Sequence 4 Passed"
													case 8
														t1 = "Third Term Sat"
													case 9
														t1 = "Sequence 5 Passed"
													case 10
														t1 = "Sequence 6 Passed"
												End Select
												sheet1.Cells(string.format("{0}{1}", ColumnNumberToName(sc), RowNum)).Value = t1
												sheet1.Cells(string.format("{0}{1}", ColumnNumberToName(sc), RowNum)).Style.WrapText = True
												sheet1.Cells(string.format("{0}{1}", ColumnNumberToName(sc), RowNum + 1)).Value = "T"
												sheet1.Cells(string.format("{0}{1}", ColumnNumberToName(sc + 1), RowNum + 1)).Value = "B"
												sheet1.Cells(string.format("{0}{1}", ColumnNumberToName(sc + 2), RowNum + 1)).Value = "G"
											Next
											' Only the second header row gets per-cell borders;
											' the first row is bordered by the merged ranges
											' above.
											for t as Integer=2 to 32
												sheet1.Cells(RowNum + 1, t).Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
											Next
												RowNum += 2
												for r as Integer=0 to dtable.Rows.Count - 1
													' Column order follows the header groups: enrol,
													' first term sat, s1, s2, second term sat, s3, s4,
													' third term sat, s5, s6, each as total, B and G;
													' e.g. column 15 is sat2.
													for t as Integer=1 to 32
														dim t1 as String = ""
														select case t
															case 1
																t1 = dtable.Rows(r).Item("classname").ToString()
															case 2
																t1 = dtable.Rows(r).Item("strms").ToString
															case 3
																t1 = dtable.Rows(r).Item("e").ToString
															case 4
																t1 = dtable.Rows(r).Item("eb").ToString
															case 5
																t1 = dtable.Rows(r).Item("eg").ToString
															case 6
																t1 = dtable.Rows(r).Item("sat1").ToString
															case 7
																t1 = dtable.Rows(r).Item("satb1").ToString
															case 8
																t1 = dtable.Rows(r).Item("satg1").ToString
															case 9
																t1 = dtable.Rows(r).Item("s1").ToString
															case 10
																t1 = dtable.Rows(r).Item("s1b").ToString
															case 11
																t1 = dtable.Rows(r).Item("s1g").ToString
															case 12
																t1 = dtable.Rows(r).Item("s2").ToString
															case 13
																t1 = dtable.Rows(r).Item("s2b").ToString
															case 14
																t1 = dtable.Rows(r).Item("s2g").ToString
															case 15
																t1 = dtable.Rows(r).Item("sat2").ToString
															case 16
																t1 = dtable.Rows(r).Item("satb2").ToString
															case 17
																t1 = dtable.Rows(r).Item("satg2").ToString
															case 18
																t1 = dtable.Rows(r).Item("s3").ToString
															case 19
																t1 = dtable.Rows(r).Item("s3b").ToString
															case 20
																t1 = dtable.Rows(r).Item("s3g").ToString
															case 21
																t1 = dtable.Rows(r).Item("s4").ToString
															case 22
																t1 = dtable.Rows(r).Item("s4b").ToString
															case 23
																t1 = dtable.Rows(r).Item("s4g").ToString
															case 24
																t1 = dtable.Rows(r).Item("sat3").ToString
															case 25
																t1 = dtable.Rows(r).Item("satb3").ToString
															case 26
																t1 = dtable.Rows(r).Item("satg3").ToString
															case 27
																t1 = dtable.Rows(r).Item("s5").ToString
															case 28
																t1 = dtable.Rows(r).Item("s5b").ToString
															case 29
																t1 = dtable.Rows(r).Item("s5g").ToString
															case 30
																t1 = dtable.Rows(r).Item("s6").ToString
															case 31
																t1 = dtable.Rows(r).Item("s6b").ToString
															case 32
																t1 = dtable.Rows(r).Item("s6g").ToString
														End Select
														sheet1.Cells(RowNum, t).Value = t1
														sheet1.Cells(RowNum, t).Style.Border.BorderAround(ExcelBorderStyle.Thin, System.Drawing.Color.Black)
													Next
													RowNum += 1
												Next
												' Leaves one blank row before the next subject's
												' section.
												RowNum += 1
										End If
		    						' stype 1 adds nothing, so the saved workbook holds only the
		    						' title row.
		    						case 1
		    							
							End Select
		    	Next
                ' The workbook is saved once, after every subject has been written.
                pck.SaveAs(New System.IO.FileInfo(dlg.FileName))
			End Using
        End If
	End Sub
	''' <summary>
	''' Opens the export menu under Print Selected with Tag 0, so exportData takes only the selected
	''' rows.
	''' </summary>
	Sub Button5Click(sender As Object, e As EventArgs)
		contextMenuStrip1.Tag = 0
		contextMenuStrip1.Show(button2,new Point(0,button2.Height))
	End Sub
End Class
