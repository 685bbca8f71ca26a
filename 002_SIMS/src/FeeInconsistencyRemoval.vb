' Runs on a background thread started when the form loads, and recomputes each fee row's amt_paid
' from the payment rows for students registered in the current and two prior academic years. For
' each student, it compares the stored and recomputed totals and updates only the fee rows that
' differ. After that, it fills in missing payment.ay values. If the current year is the latest
' one, it also rebuilds carried-forward balance rows (fee item 0) from the previous year. The
' counters cnt, done and changed, and the complete flag, are shared with Timer1Tick, which reads
' them to show progress.
Imports System.Threading

Partial Public Class FeeInconsistencyRemoval
	''' <summary>
	''' Total number of units to process. It stays 0 until the worker's count query returns, so the
	''' timer shows no percentage before then.
	''' </summary>
	Private cnt As Integer = 0
	Private done As Integer = 0
	Private complete As Boolean = False
	Private changed As Integer = 0
	Public snum As String = ""
	''' <summary>
	''' The thread is created with the form but only started in FeeInconsistencyRemovalLoad, and it
	''' always runs searchandRemove.
	''' </summary>
	Private th As New Thread(AddressOf searchandRemove)
	Public Sub New()
		'
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
	End Sub
	Public Sub FeeInconsistencyRemovalLoad(sender As Object, e As EventArgs)
		' Marking the thread as background lets the process exit even if the worker is still
		' running.
		th.IsBackground = True
		th.Start()
	End Sub
	Public Sub searchandRemove()
		Dim sql As New List(Of String)
		' A correlated subquery that sums the payments matching each fee row's student, year and
		' fee item; the COALESCE around it turns no payments into 0.
		Dim p = "SELECT SUM(amt) FROM payment P WHERE P.students_snum=F.registration_students_snum AND P.yr=F.registration_acadyears_id AND P.fid=F.fee_items_i_id"

		Dim yos As New List(Of String)
		yos.Add(CurrentAcadYear - 2)
		yos.Add(CurrentAcadYear - 1)
		yos.Add(CurrentAcadYear)
		' Counts registrations, one per student-year, to match done being incremented once per
		' student; for example, CurrentAcadYear 10 gives IN (8, 9, 10).
		Dim cnt_query As DataTable = DBmodule.getdatatable("SELECT COUNT(*) as c FROM registration WHERE acadyears_id IN (" & String.Join(", ", yos.ToArray()) & ")", "", True, 0)
		cnt = cnt_query.Rows(0)("c")
		For i = 0 To yos.Count - 1
			Dim stds As DataTable = DBmodule.getdatatable("SELECT students_snum FROM registration WHERE acadyears_id = " & yos(i), "", True, 0)
			For s = 0 To stds.Rows.Count - 1
				Dim ss = String.Format("SELECT registration_acadyears_id, registration_students_snum, fee_items_i_id, amt_paid, COALESCE((" & p & "), 0) as tpaid FROM fees F WHERE registration_acadyears_id = {0} AND registration_students_snum='{1}'", yos(i), stds.Rows(s)("students_snum").ToString.Replace("'", "''"))
				Dim dt As DataTable = DBmodule.getdatatable(ss, "", True, 0)
				' tp sums the stored amt_paid (null counted as 0) and tm sums the recomputed
				' payments. Rows are only examined when these totals differ, so stored 100 and 50
				' against payments 150 and 0 leave both rows unchanged.
				Dim tp, tm As Decimal
				tp = 0 : tm = 0

				For t = 0 To dt.Rows.Count - 1
					Dim r As DataRow = dt.Rows(t)
					tp += IIf(r("amt_paid") Is DBNull.Value, 0, r("amt_paid"))
					tm += r("tpaid")
				Next
				If tp <> tm Then
					For t = 0 To dt.Rows.Count - 1
						Dim r As DataRow = dt.Rows(t)
						If r("tpaid") <> IIf(r("amt_paid") Is DBNull.Value, 0, r("amt_paid")) Then
							' UPDATE DB
							Dim str As String = String.Format("UPDATE fees SET amt_paid={0} WHERE registration_acadyears_id={1} AND registration_students_snum='{2}' AND fee_items_i_id={3}", r("tpaid"), r("registration_acadyears_id"), r("registration_students_snum").ToString.Replace("'", "''"), r("fee_items_i_id"))
							sql.Add(str)
							changed += 1
						End If
					Next
				End If
				' Flushing per student commits progress incrementally, and clearing the list stops
				' those statements from running again with the next student.
				DB_Structure.DBSQL(sql, "", True)
				sql.Clear()
				done += 1
			Next
		Next

		' Copies yr into ay wherever ay is null.
		sql.Add("UPDATE payment SET ay = yr WHERE ay IS NULL")
		Dim LastAcadYear As Integer = DMax("acadyears", "id", "", False)

		' Carried-forward rows are only rebuilt when the current year is the highest id in
		' acadyears.
		If CurrentAcadYear = LastAcadYear Then
			' Existing carried-forward rows are deleted first, in the same batch, so the inserts
			' below do not duplicate them on a rerun.
			sql.Add(String.Format("DELETE FROM fees WHERE registration_acadyears_id={0} AND fee_items_i_id = 0", CurrentAcadYear))
			If cummulativeFees Then
				' The balance per student is the previous year's total amount minus the paid
				' amount, with null payments counted as 0.
				Dim bq = String.Format("SELECT registration_students_snum as snum, SUM(amount - COALESCE(amt_paid, 0)) as bal FROM fees F WHERE registration_acadyears_id={0} GROUP BY registration_students_snum", PreviousAcadYear)
				Dim bdt As DataTable = DBmodule.getdatatable(bq, "", True, 0)

				For b = 0 To bdt.Rows.Count - 1
					If bdt.Rows(b)("bal") > 0 Then
						' The new row's amt_paid is seeded from this year's payments against item
						' 0; for example, a balance of 300 with 120 paid inserts amount 300 and
						' amt_paid 120.
						Dim paidDT = DBmodule.getdatatable(String.Format("SELECT COALESCE(SUM(amt), 0) as tp FROM payment WHERE students_snum='{0}' AND yr={1} AND fid=0", bdt.Rows(b)("snum").ToString.Replace("'", "''"), CurrentAcadYear), "", True, 0)
						Dim paidThisYear As Decimal = paidDT.Rows(0)("tp")
						sql.Add(String.Format("INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount, amt_paid) VALUES ({0}, '{1}', {2}, {3}, '{4}', {5}, {6})", CurrentAcadYear, bdt.Rows(b)("snum").ToString.Replace("'", "''"), 0, 0, "Carried forward balance", bdt.Rows(b)("bal"), paidThisYear))
					End If
				Next
			End If
		End If
		DB_Structure.DBSQL(sql, "", True)
		' Set only after the final batch, so the timer stops after all writes.
		complete = True
	End Sub
	''' <summary>
	''' A variant that works per fee row and shows message boxes, and whose carried-forward inserts
	''' leave amt_paid unset; the thread field does not target it.
	''' </summary>
	Public Sub searchandRemove2()
		Dim sql As New List(Of String)
		Dim p = "SELECT SUM(amt) FROM payment P WHERE P.students_snum=F.registration_students_snum AND P.yr=F.registration_acadyears_id AND P.fid=F.fee_items_i_id"
		Dim yos As New List(Of String)
		yos.Add(CurrentAcadYear - 2)
		yos.Add(CurrentAcadYear - 1)
		yos.Add(CurrentAcadYear)
		Dim cnt_query As DataTable = DBmodule.getdatatable("SELECT COUNT(*) as c FROM fees WHERE registration_acadyears_id IN (" & String.Join(", ", yos.ToArray()) & ")", "", True, 0)
		cnt = cnt_query.Rows(0)("c")
		MsgBox(cnt)
		For i = 0 To yos.Count - 1
			Dim ss = "SELECT *, COALESCE((" & p & "), 0) as tpaid FROM fees F WHERE registration_acadyears_id = " & yos(i)
			Dim ddt As DataTable = DBmodule.getdatatable(ss, "", True, 0)
			For j = 0 To ddt.Rows.Count - 1
				If ddt.Rows(j)("tpaid") <> IIf(ddt.Rows(j)("amt_paid") Is DBNull.Value, 0, ddt.Rows(j)("amt_paid")) Then
					MsgBox(String.Format("{0} = {1}", ddt.Rows(j)("amt_paid"), ddt.Rows(j)("tpaid")))
					' UPDATE DB
					Dim str As String = String.Format("UPDATE fees SET amt_paid={0} WHERE registration_acadyears_id={1} AND registration_students_snum='{2}' AND fee_items_i_id={3}", ddt.Rows(j)("tpaid"), ddt.Rows(j)("registration_acadyears_id"), ddt.Rows(j)("registration_students_snum").ToString.Replace("'", "''"), ddt.Rows(j)("fee_items_i_id"))
					sql.Add(str)
					changed += 1
				End If
				done += 1
			Next
			MsgBox(done)
			DB_Structure.DBSQL(sql, "", True)
			sql.Clear()
		Next

		sql.Add("UPDATE payment SET ay = yr WHERE ay IS NULL")
		Dim LastAcadYear As Integer = DMax("acadyears", "id", "", False)

		If CurrentAcadYear = LastAcadYear Then
			sql.Add(String.Format("DELETE FROM fees WHERE registration_acadyears_id={0} AND fee_items_i_id = 0", CurrentAcadYear))
			If cummulativeFees Then

				Dim bq = String.Format("SELECT registration_students_snum as snum, SUM(amount - COALESCE(amt_paid, 0)) as bal FROM fees WHERE registration_acadyears_id={0} GROUP BY registration_students_snum", PreviousAcadYear)
				Dim bdt As DataTable = DBmodule.getdatatable(bq, "", True, 0)

				For b = 0 To bdt.Rows.Count - 1
					If bdt.Rows(b)("bal") > 0 Then
						sql.Add(String.Format("INSERT INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount) VALUES ({0}, '{1}', {2}, {3}, '{4}', {5})", CurrentAcadYear, bdt.Rows(b)("snum").ToString.Replace("'", "''"), 0, 0, "Carried forward balance", bdt.Rows(b)("bal")))
					End If
				Next
			End If
		End If
		DB_Structure.DBSQL(sql, "", True)
		complete = True
	End Sub
	Public Sub Button1Click(sender As Object, e As EventArgs)
		Try
			' Aborts a running worker before closing; any exception from the abort is ignored.
			If th.IsAlive Then
				th.Abort()
			End If
		Catch ex As Exception

		End Try
		Me.Close()
	End Sub
	Public Sub Timer1Tick(sender As Object, e As EventArgs)
		Dim perc As Single = 0
		If cnt > 0 Then
			' For example, done 45 and cnt 200 give 22.5, which CInt rounds to 22.
			perc = 100 * (done / cnt)
			label2.Visible = True
		End If
		Dim p As Integer = CInt(perc)
		' Capping at 100 keeps the value within the progress bar's range.
		If p > 100 Then
			p = 100
		End If
		progressBar1.Value = p
		label2.Text = String.Format("{0}/{1},     ", done, cnt) & Format(perc, "#0.00") & "%"
		label3.Text = changed & " inconsistencies corrected"
		If complete = True Then
			timer1.Enabled = False
			label3.Text = "Completed successfully - " + changed.ToString + " corrected"
			label3.Visible = True
		End If
	End Sub
End Class
