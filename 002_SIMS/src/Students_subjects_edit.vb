' Shows and edits one student's marks for one term of the current academic year in a grid, and
' copies those marks to another student. The caller sets SID and t before the form loads. The load
' handler picks the three results columns for that term, fills one grid row per subject and
' colours each mark against the pass mark. Each finished cell edit is checked and written straight
' back as an UPDATE of one column, keyed by the subject id held in grid column 6. The copy menu
' lets the user pick a student of the same class and series, then overwrites that student's term
' marks inside one transaction.
Imports MySql.Data.MySqlClient
Public Partial Class Students_subjects_edit
  ''' <summary>
  ''' Becomes True once an edited cell's UPDATE has been sent; edits rejected by validation return
  ''' before it is set.
  ''' </summary>
  Public OK As Boolean = False
	REM numbers 1= first term  2= second term  3=third term - results table
	REM numbers 1= seq1, seq2, exam1  2=seq3, seq4, exam2  3=seq5, seq6, exam3 
	Public t as Integer = 0 REM term
  Public Sub new ()
	  InitializeComponent()
	End Sub
  ''' <summary>
  ''' Every query embeds this value with single quotes doubled.
  ''' </summary>
  Public SID as String REM student id

  REM -------------------------------------------------------------------------------------------------------------------------------------------------
  REM ------------------------------------------------ FORM LOAD  -----------------------------------------------------------------------------------
  REM ------------------------- loading marks of the student  -----------------------------------------------------------------------------------------

  Public Sub Students_subjects_editLoad(sender As Object, e As EventArgs)
    BackColor = clor: FormStyle (Me, "")
    Dim dtData As DataTable 'datatable for selecting student details
    ' Stays as the first-term columns unless the Select Case below replaces it.
    Dim t2 As String = "seq1, seq2, exam1"

    REM modifying columns according to selected term
    Select Case t
    Case 1
      Label5.Text = "First Term"
      dataGridView1.Columns(3).HeaderText = "Seq 1"
      dataGridView1.Columns(4).HeaderText = "Seq 2"
      dataGridView1.Columns(5).HeaderText = "Exam 1"

    Case 2
      Label5.Text = "Second Term"
      t2 = "seq3, seq4, exam2"
      dataGridView1.Columns(3).HeaderText = "Seq 3"
      dataGridView1.Columns(4).HeaderText = "Seq 4"
      dataGridView1.Columns(5).HeaderText = "Exam 2"

    Case 3
      Label5.Text = "Third Term"
      t2 = "seq5, seq6, exam3"
      dataGridView1.Columns(3).HeaderText = "Seq 5"
      dataGridView1.Columns(4).HeaderText = "Seq 6"
      dataGridView1.Columns(5).HeaderText = "Exam 3"

    Case Else
      Label5.Text = "Invalid Data"
   End Select

   REM loading the student's marks of the selected term
   Dim sql as String = "SELECT subject_title, coef, " & t2 & ", subjects_id FROM results INNER JOIN subjects ON " & _
                      "(id=subjects_id) WHERE registration_students_snum = '" & Replace(SID, "'", "''") & "' and " & _
                      "registration_acadyears_id=" & CStr(CurrentAcadYear) & " ORDER BY LOWER(subject_title)" 

    ' The query's column order is fixed: items 0 to 5 go to grid cells 1 to 6, and cell 0 numbers
    ' the rows from 1.
    dtData = New DataTable 
    LoadDatatable2 (dtData, sql)	
    for j as Integer = 0 to dtData.Rows.Count - 1 	
      dataGridView1.Rows.Add 
			dataGridView1.Rows(j).Cells(0).Value = j + 1 'row number
			dataGridView1.Rows(j).Cells(1).Value = dtData.Rows(j).Item(0) 'subject_title
			dataGridView1.Rows(j).Cells(2).Value = dtData.Rows(j).Item(1) 'coef
			dataGridView1.Rows(j).Cells(3).Value = dtData.Rows(j).Item(2) 'seq
			dataGridView1.Rows(j).Cells(4).Value = dtData.Rows(j).Item(3) 'seq2
      dataGridView1.Rows(j).Cells(5).Value = dtData.Rows(j).Item(4) 'exam 1
      ' The cell-edit handler reads this cell as the subjects_id key of its UPDATE, so it must
      ' stay in column 6.
      dataGridView1.Rows(j).Cells(6).Value = dtData.Rows(j).Item(5) 'subjects_id

			REM changing color of cell based on mark if >= Pass mark (_pm)
      If dtData.Rows(j).Item(2) IsNot DBNull.Value AndAlso dtData.Rows(j).Item(2) >= _pm Then 
         dataGridView1.Rows(j).Cells(3).Style.ForeColor = Color.DarkGreen 
      Else
         dataGridView1.Rows(j).Cells(3).Style.ForeColor = Color.DarkRed 
      End If
      If dtData.Rows(j).Item(3) IsNot DBNull.Value AndAlso dtData.Rows(j).Item(3) >= _pm Then
         dataGridView1.Rows(j).Cells(4).Style.ForeColor = Color.DarkGreen
      Else
         dataGridView1.Rows(j).Cells(4).Style.ForeColor = Color.DarkRed
      End If
      If dtData.Rows(j).Item(4) IsNot DBNull.Value AndAlso dtData.Rows(j).Item(4) >= _pm Then
         dataGridView1.Rows(j).Cells(5).Style.ForeColor = Color.DarkGreen
      Else
         dataGridView1.Rows(j).Cells(5).Style.ForeColor = Color.DarkRed
      End If
    Next 
  End Sub

  REM -------------------------------------------------------------------------------------------------------------------------------------------------
  REM ------------------------------------------------ CELL EDIT ------------------------------------------------------------------------------------
  REM -------------------------------------------------------------------------------------------------------------------------------------------------
  REM ---------------------- updating edited cell directly to student's result  -----------------------------------------------------------------------

  Public Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
    Dim sqlU As String
    Dim v As String = "NULL"

    Try
     ' A cell cleared to Nothing passes this test, but ToString then throws. The Catch swallows
     ' that error, so v stays "NULL" and the column is set to NULL.
     If dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot DBNull.Value  Then
			 dim mark as Decimal = 0
			 Dim d As String = dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
			 if decimal.TryParse(d, mark) Then
				' Marks are on a 0 to 20 scale with both ends allowed. 20.5 or -1 shows a message
				' and nothing is written.
				if not (mark >= 0 and mark <= 20) then
			     MsgBox ("Invalid Mark")
           Exit Sub
        End If
        ' The invariant culture keeps a dot as the decimal separator whatever the locale. For
        ' example, 12.5 becomes "12.50".
        v = mark.ToString("#0.00", System.Globalization.CultureInfo.InvariantCulture) 
       Else
        MsgBox ("Invalid Number entered")
        Exit Sub
       End If
     End If
   Catch Ex As Exception
	 End Try

	 sqlU = "UPDATE results SET "
   ' The column is chosen from the term and the grid column. Only columns 3 to 5 hold marks,
   ' matching the headers set at load.
   Select Case t
	   Case 1
		   Select Case e.ColumnIndex
			   Case 3
				   sqlU &= "seq1 = "
			   Case 4
				   sqlU &= "seq2 = "
			   Case 5
				   sqlU &= "exam1 = "
		   End Select
	   Case 2
		   Select Case e.ColumnIndex
			   Case 3
				   sqlU &= "seq3 = "
			   Case 4
				   sqlU &= "seq4 = "
			   Case 5
				   sqlU &= "exam2 = "
		   End Select
	   Case 3
		   Select Case e.ColumnIndex
			   Case 3
				   sqlU &= "seq5 = "
			   Case 4
				   sqlU &= "seq6 = "
			   Case 5
				   sqlU &= "exam3 = "
		   End Select
   End Select
	 sqlU &= v
	 ' The row is keyed by student, current academic year and subject id, so only that one
	 ' subject's mark changes.
	 sqlU &= " WHERE registration_students_snum = '" & Replace(SID, "'", "''") & "' and " & _
		                      "registration_acadyears_id=" & CStr(CurrentAcadYear) & " AND subjects_id=" & dataGridView1.Rows(e.RowIndex).Cells(6).Value
	 DBSQL (sqlU, "", True)
	 OK = True
End Sub

  Public Sub Button1Click(sender As Object, e As EventArgs)
	  Me.Close()
  End Sub

  Public Sub Button2Click(sender As Object, e As EventArgs)
    contextMenuStrip1.Show (button2, New Point (0, button2.Height))
  End Sub


  REM copying marks to other student in same class/series
  Public Sub CopyMarksAndMergeToToolStripMenuItemClick(sender As Object, e As EventArgs)
    REM retrieving class and series of the current student
    Dim dt As New DataTable 
    LoadDatatable2 (dt, "SELECT * FROM registration WHERE acadyears_id=" & CStr(CurrentAcadYear) & " AND students_snum = '" & Replace(SID, "'", "''") & "'")
    Dim f as new Select_Student ()
    ' The current student's class and series for this year are passed so the picker offers
    ' students from the same group.
    f.cls = CInt(dt.Rows(0)("class_series_classes_id"))
    f.ser = CInt(dt.Rows(0)("class_series_series_id"))
		f.ShowDialog 
		' Selected, TN and SID are read from the form after the modal dialog closes and before
		' Dispose.
		if f.Selected Then
      If MsgBox ("Are you sure you want to merge the marks of '" & label2.Text & _
                "' to '" & f.TN & _
								 "'?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then 
							Merge(f.SID)
      End If
    End If
    f.Dispose
  End Sub

  REM copy marks to new student
  Public Sub Merge (DSID As String)
		REM select seq and exam to transfer in new table 
    Dim sql As String = "seq1, seq2, exam1" 
    Select case t
    Case 2
      sql = "seq3, seq4, exam2" 
    Case 3
      sql = "seq5, seq6, exam3"
    End Select

    REM selecting data from current student's marks
   	Dim dt As New DataTable 
		' In the result, columns 0 to 2 are the term's marks and column 3 is subjects_id, which
		' the loop below relies on.
		LoadDatatable2 (dt, "SELECT " & sql & ", subjects_id FROM results WHERE registration_acadyears_id=" & CStr(CurrentAcadYear) & " AND registration_students_snum='" & Replace(SID, "'", "''") & "'") 
			
		REM script all data to update student's marks to new student's marks		
		Dim f As Boolean = False
		
    REM dimensions for creating UPDATE queries
    Dim LNB as New TalneVel ()
    Try
      LNB.InitializeTransaction()
      REM data in UPDATE query
      For i As Integer = 0 To dt.Rows.Count - 1 'Process each row read
        For j as Integer = 0 to 2
          REM field to read as key
          if dt.Rows(i)(j) IsNot DBNull.Value then            
            ' Marks use the invariant culture so decimals are written with a dot. The target is
            ' matched by subject, current year and DSID.
            Dim the_sql as String = "UPDATE `results` SET " & _
                               dt.Columns(j).ColumnName & " = " & _
                               Convert.ToString(dt.Rows(i)(j), System.Globalization.CultureInfo.InvariantCulture) & _
                             " WHERE subjects_id = " & dt.Rows(i)(3) & _
                                                                      " AND registration_acadyears_id=" & CStr(CurrentAcadYear) & " AND " & _
                                                                                       "registration_students_snum='" & Replace(DSID, "'", "''") & "'"
            LNB.ExecuteTransaction (the_sql)
          End If
        Next 
      Next
      ' Commit is reached only after every UPDATE has run. Any exception rolls back all of them,
      ' shows the error, and leaves f False.
      LNB.CommitTransaction()
      f = True
    Catch ex As Exception
      LNB.RollbackTransaction()
      MessageBox.Show(ex.Message, "Error Executing Query")
    Finally 
      If LNB IsNot Nothing Then
        LNB.Dispose
      End If
    End Try
    
    ' f reports whether the commit completed, so the user sees one summary message for the whole
    ' copy.
    If f Then
      MsgBox ("Done successfully")
    Else
      MsgBox ("Command failed")
    End If
  End Sub
End Class
