' Lets a user change one student's class, specialty (series), stream and repeater flag for the
' current academic year, and rebuild the data that depends on that choice. The cascading combo
' handlers fill the series and stream lists from class_series. Button2Click checks the selections
' and asks for confirmation. It then runs a single transaction that reconciles the student's
' results rows with the subject offers, updates the registration row, rebuilds the fee rows from
' fee_setup and recomputes the student's balance. The form only reads snum and classID, so both
' must hold the student's number and current class before the update runs.
Imports System.Text


Public Partial Class RegEdit
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub

	''' <summary>
	''' snum selects the student in every statement below. classID is compared with the chosen class
	''' to decide whether existing results are wiped or kept.
	''' </summary>
	Public classID, ayear, streams, series, subjectID, coef As Integer, snum As String = ""
	''' <summary>
	''' Set to True only after the transaction commits, so the caller can tell that a change was
	''' made.
	''' </summary>
	Public ok As Boolean = False

	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub

	Sub RegEditLoad(sender As Object, e As EventArgs)
		BackColor = clor
		FormStyle(Me, "")
		' Shows the name of the academic year whose id is CurrentAcadYear.
		Me.textBox2.Text = Dlookup("academic_year", "acadyears", "id = " & CurrentAcadYear, False)
		Dim xlist As String = tech
	End Sub

	
	Sub Button2Click(sender As Object, e As EventArgs)
		If ComboBox2.SelectedIndex < 0 Then
			MsgBox("Please Select class")
			Exit Sub
		End If

		If ComboBox3.SelectedIndex < 0 Then
			MsgBox("Please Select Specialty")
			Exit Sub
		End If

		If ComboBox4.SelectedIndex < 0 Then
			MsgBox("Please Select Stream")
			Exit Sub
		End If
		Dim modifyStudentSql As String, searchStr As String
		Dim snumText As String = SqlText(snum)
		' checkBox1.Checked is concatenated as the text True or False. This statement is built
		' here but only executed inside the transaction, after the results rows are reconciled.
		modifyStudentSql = "UPDATE registration SET class_series_classes_id = " & ComboBox2.SelectedValue & ", class_series_series_id = " & ComboBox3.SelectedValue & ", class_series_streams_id = " & ComboBox4.SelectedValue & ", repeater=" & checkBox1.Checked & " WHERE acadyears_id = " & CurrentAcadYear & " AND students_snum='" & snumText & "';"

		searchStr = "INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) " & _
						"SELECT @ay AS ay, '@st' AS st, subject_offers.subjects_id, subject_offers.classes_id, subject_offers.coef FROM subject_offers " & _
						"WHERE ((ay_id= " & CurrentAcadYear & " AND subject_offers.subject_status_id = 1) AND " & _
						"(subject_offers.classes_id = @cls) " & _
						"AND (subject_offers.series_id = @ser));"

		searchStr = Replace(searchStr, "@ay", CurrentAcadYear)
		searchStr = Replace(searchStr, "@cls", ComboBox2.SelectedValue)
		searchStr = Replace(searchStr, "@ser", ComboBox3.SelectedValue)
		searchStr = Replace(searchStr, "@st", snumText)

		' A class change needs an extra Yes. Answering No returns before anything is written.
		If ComboBox2.SelectedValue <> classID Then
			If MsgBox("This involves a change of Class", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
		End If
		Dim success As Boolean = False

		If MsgBox("Modifying a student's registration information may also erase all the academic information about the student for this Academic year and a new one created." & vbCrLf & _
							 "THIS ACTION CANNOT BE UNDONE" & vbCrLf & _
							 "Are you sure you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

			' The typed text must equal OK exactly, or nothing is changed.
			If Xinput("Please enter 'OK' to confirm change", "Confirm Change", "Update") <> "OK" Then Exit Sub

			Dim dtSbL As New DataTable
			' Loads the offers for the chosen class and series in the current year. Columns 0, 1
			' and 2 are subjects_id, subject_status_id and coef, and the loops below index them by
			' position.
			LoadDatatable(dtSbL, "subject_status INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON subject_status.id = subject_offers.subject_status_id", _
						  "subject_offers.classes_id = " & ComboBox2.SelectedValue & " AND " & _
						  " subject_offers.series_id = " & ComboBox3.SelectedValue & ";", "", "subjects_id, subject_status_id, coef")

			' Builds a list such as 4,7,9 for the NOT IN filter. It stays empty when there are no
			' offers.
			Dim strm As String = "", row As Integer
			For row = 0 To dtSbL.Rows.Count - 1
				If row > 0 Then
					strm &= ","
				End If
				strm &= dtSbL.Rows(row)(0)
			Next

			Dim subjectList As DataTable = New DataTable
			Dim subjectListItem As List(Of Integer) = New List(Of Integer)
			Dim nwRow As Integer
			' When the class is unchanged, the subjects the student already has results for are
			' collected so those rows get updated instead of duplicated.
			If ComboBox2.SelectedValue = classID Then
				LoadDatatable(subjectList, "results", "registration_students_snum='" & snumText & "' AND registration_acadyears_id = " & CurrentAcadYear, "", "subjects_id")
				For nwRow = 0 To subjectList.Rows.Count - 1
					subjectListItem.Add(subjectList.Rows(nwRow)(0))
				Next
			End If
			Dim SQL As New TalneVel
			Try
				SQL.InitializeTransaction()

				' After a class change every result for this year is deleted and the list is
				' cleared, so each status-1 offer is inserted fresh.
				If ComboBox2.SelectedValue <> classID Then
					'remove register
					SQL.ExecuteTransaction("DELETE from results WHERE registration_students_snum='" & snumText & "' AND registration_acadyears_id = " & CurrentAcadYear & ";")
					subjectListItem.Clear()

				Else
					' Same class: drops results for subjects no longer offered. It is skipped when
					' there are no offers, because an empty NOT IN list would not be valid SQL, so
					' existing results then stay as they are.
					If dtSbL.Rows.Count > 0 Then
						SQL.ExecuteTransaction("DELETE from results WHERE registration_students_snum='" & snumText & "' AND registration_acadyears_id = " & CurrentAcadYear & " AND subjects_id NOT IN (" & strm & ");")
					End If
				End If


				Dim rowCoeff As Integer
				Dim coeff As String
				For rowCoeff = 0 To dtSbL.Rows.Count - 1
					coeff = Regionalize(dtSbL.Rows(rowCoeff)(2).ToString)

					' Given offers (4,1,2) and (7,2,1): subject 4 only has its coef set to 2 if a
					' result already exists, otherwise it is inserted with coef 2. Subject 7 is
					' updated only if already present and is never inserted, because its status is
					' not 1.
					If subjectListItem.Contains(dtSbL.Rows(rowCoeff)(0)) Then
						SQL.ExecuteTransaction("UPDATE results SET coef=" & coeff & " WHERE subjects_id = " & dtSbL.Rows(rowCoeff)(0) & " AND registration_students_snum='" & snumText & "' AND registration_acadyears_id = " & CurrentAcadYear & ";")
					Else
						If dtSbL.Rows(rowCoeff)(1) = 1 Then
							SQL.ExecuteTransaction("INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) VALUES (" & _
												   CurrentAcadYear & ", '" & _
											  snumText & "', " & _
											  dtSbL.Rows(rowCoeff)(0) & ", " & _
											  ComboBox2.SelectedValue & ", " & _
											  coeff & ");")
						End If
					End If
				Next
				'do fees
				SQL.ExecuteTransaction(modifyStudentSql)
				Dim fe As Decimal = 0
				Dim fetchStat As DataTable = New DataTable
				' stat is 1 when the student has exactly one registration up to this year, and 2
				' otherwise. stat2 also becomes 2 when oldstudent is true. It selects which
				' fee_setup rows apply.
				Dim sl As String = "SELECT IF(COUNT(*) = 1, 1, 2) as stat, students_snum as rnum FROM registration WHERE acadyears_id <= " & _
													CurrentAcadYear & " GROUP BY students_snum"
				LoadDatatable(fetchStat, "students LEFT JOIN (" & sl & _
							  ") X ON (snum=rnum) INNER JOIN registration ON (snum=students_snum)", "acadyears_id=" & _
							  CurrentAcadYear & " AND snum = '" & snumText & "'", "", _
							  "students_snum, gender_id, if(oldstudent = true, 2, stat) as stat2")

				' If no registration row matches this year, fees and balance are left unchanged,
				' but the results changes still commit.
				If fetchStat.Rows.Count > 0 Then
					Dim gender As Integer = fetchStat.Rows(0)("gender_id")
					Dim stat As Integer = fetchStat.Rows(0)("stat2")
					fe = FeeAmt(ComboBox2.SelectedValue, ComboBox3.SelectedValue, ComboBox4.SelectedValue, gender, stat)

					' The year's fee rows are deleted and recreated, so running the update twice
					' does not duplicate them.
					searchStr = "DELETE FROM fees WHERE registration_acadyears_id=" & _
													CurrentAcadYear & " And registration_students_snum='" & snumText & "';"
					SQL.ExecuteTransaction(searchStr)
					Dim fItems As DataTable = FeeItems(ComboBox2.SelectedValue, ComboBox3.SelectedValue, ComboBox4.SelectedValue, gender, stat)
					For row = 0 To fItems.Rows.Count - 1
						Dim StrSql As New StringBuilder
						StrSql.Append("INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount, fee_items_school_acc) VALUES (")
						StrSql.Append(CurrentAcadYear)
						StrSql.Append(", '" & snumText & "'")
						StrSql.Append(", " & fItems.Rows(row)("id"))
						StrSql.Append(", " & fItems.Rows(row)("fee_items_i_id"))
						Dim descr As String = fItems.Rows(row)("description").ToString
						StrSql.Append(", '" & descr.Replace("'", "''") & "'")
						StrSql.Append(", " & fItems.Rows(row)("amount"))
						' Each item's school_acc flag is looked up and written as the SQL literal
						' TRUE or FALSE.
						Dim schAcct As Boolean = Dlookup("school_acc", "fee_items", "i_id = " & fItems.Rows(row)("fee_items_i_id"), False)
						descr = "TRUE"
						If Not schAcct Then descr = "FALSE"
						StrSql.Append(", " & descr)
						StrSql.Append(")")
						SQL.ExecuteTransaction(StrSql.ToString)
					Next

					' The invariant culture keeps a point as the decimal separator whatever the
					' regional settings.
					searchStr = "UPDATE registration SET fees=" & fe.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE acadyears_id=" & _
													CurrentAcadYear & " And students_snum='" & snumText & "';"
					SQL.ExecuteTransaction(searchStr)
					' Balance equals fees from all registrations across all years minus all
					' payments. COALESCE turns a missing sum into 0.
					searchStr = "UPDATE students SET bal=((SELECT coalesce(SUM(fees), 0) FROM registration WHERE students_snum='" & _
										snumText & "')-(SELECT COALESCE(SUM(amt), 0) FROM payment WHERE students_snum='" & _
										snumText & "')) WHERE snum='" & snumText & "';"
					SQL.ExecuteTransaction(searchStr)
				End If

				SQL.CommitTransaction()
				success = True
			Catch ex As Exception
				' Any failure rolls back every step, including the results changes, so the
				' registration is left as it was.
				SQL.RollbackTransaction()
				MessageBox.Show(ex.Message, "Error Updating Result subjects")
				success = False
			Finally
				If SQL IsNot Nothing Then SQL.Dispose()
			End Try

			If success Then
				XMessagebox("Data updated successfully.", 1, Nothing)
				ok = True
				Me.Close()
			Else
				MessageBox.Show("Registration was NOT successfully modified.", "Unsuccessfull Operation")
			End If
		End If
	End Sub

	''' <summary>
	''' Doubles backslashes and single quotes for use inside quoted SQL text, so O'Neil becomes
	''' O''Neil. Nothing gives an empty string.
	''' </summary>
	Private Function SqlText(ByVal value As String) As String
		If value Is Nothing Then Return ""
		Return value.Replace("\", "\\").Replace("'", "''")
	End Function

	Function FeeItems(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer, ByVal gender As Integer, ByVal stat As Integer) As DataTable
		Dim sql As String = "SELECT * FROM fee_setup WHERE "
		sql &= "acadyears_id = " & CurrentAcadYear & _
			" AND class_series_classes_id=" & cls & _
			" AND class_series_series_id=" & ser & _
			" AND class_series_streams_id=" & strm
		' Rows with gender 0 or status 0 apply to everyone. For example, stat 2 matches rows with
		' status 0 and status 2.
		sql &= " AND (gender=0 OR gender=" & gender & ") AND (status=0 OR status=" & stat & ")"

		Dim dt As New DataTable
		LoadDatatable2(dt, sql)
		FeeItems = dt
	End Function

	''' <summary>
	''' Uses the same filter as FeeItems, so registration.fees equals the sum of the fee rows
	''' inserted. Returns 0 when nothing matches and SUM yields NULL.
	''' </summary>
	Function FeeAmt(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer, ByVal gender As Integer, ByVal stat As Integer) As Decimal
		Dim sql As String = "SELECT SUM(amount) as a FROM fee_setup WHERE "
		sql &= "acadyears_id = " & CurrentAcadYear & _
			" AND class_series_classes_id=" & cls & _
			" AND class_series_series_id=" & ser & _
			" AND class_series_streams_id=" & strm
		sql &= " AND (gender=0 OR gender=" & gender & ") AND (status=0 OR status=" & stat & ")"

		Dim dt As New DataTable
		LoadDatatable2(dt, sql)
		If dt.Rows.Count > 0 Then
			If dt.Rows(0)("a") Is DBNull.Value Then Return 0
			Return dt.Rows(0)("a")
		Else
			Return 0
		End If
	End Function


	Sub ComboBox2SelectionChangeCommitted(sender As Object, e As EventArgs)
		If ComboBox2.SelectedIndex < 0 Then Exit Sub
		' Lists only series paired with the chosen class and belonging to section sch. The stream
		' is cleared because it may not fit the new class.
		LoadCombo(Me.ComboBox3, "series", "series_name", "id", -1, "sections_id=" & sch & " AND id IN (SELECT series_id from class_series WHERE classes_id = " & _
				  ComboBox2.SelectedValue & ")", "", "")
		ComboBox4.SelectedIndex = -1
	End Sub

	Sub ComboBox3SelectionChangeCommitted(sender As Object, e As EventArgs)
		If ComboBox2.SelectedIndex < 0 Or ComboBox3.SelectedIndex < 0 Then Exit Sub
		' Lists only the streams paired with both the chosen class and the chosen series.
		LoadCombo(Me.ComboBox4, "streams", "name", "id", -1, "id IN (SELECT streams_id from class_series WHERE classes_id = " & _
				  ComboBox2.SelectedValue & " AND series_id=" & ComboBox3.SelectedValue & ")", "", "")
	End Sub
End Class
