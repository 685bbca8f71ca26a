' Goes through every class_series row on a background thread, runs one query per series and
' appends per-student term averages, pass counts and annual averages to DT. Timer1Tick reads n and
' total to show progress and closes the form once complete is set. Escape or Button1 sets esc,
' which the loop checks before each series.
Imports System.Threading

Partial Public Class Global_AVG_Peogress
	Public DT As New DataTable
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	Sub Panel1Paint(sender As Object, e As PaintEventArgs)
		
	End Sub
	
	''' <summary>
	''' These are written by the GetData thread and read by Timer1Tick.
	''' </summary>
	Dim total As Integer = 0
	Dim n As Integer = 0
	Dim complete As Boolean = False
	Dim esc As Boolean = False
	
	Sub GetData()
		Dim dt1 As New DataTable
		Call LoadDatatable(dt1, "class_series", "", "", "*")
		total = dt1.Rows.Count
		
		For I As Integer= 0 To dt1.Rows.Count - 1
			' Cancelling takes effect only between series, so the running query still finishes.
			If esc Then Exit For
			Dim cls As Integer = CInt(dt1.Rows(I)("classes_id"))
			Dim ser As Integer = CInt(dt1.Rows(I)("series_id"))
			Dim strm As Integer= CInt(dt1.Rows(I)("streams_id"))
			
			Dim LN As New TalneVel()
			Try
				
				Dim fld As New Text.StringBuilder()
				fld.Append("SELECT students_snum AS psnum, cls, ser, strm, ay")
				For k As Integer = 1 To 3
					' p1 to p3 count the subjects whose term score reaches _pm.
					fld.Append(", SUM(IF(sa" & k & " >= " & _pm & ",1,0)) AS p" & k)
					' sa-sa+coef equals coef when a score exists and NULL otherwise, so the
					' divisor counts only scored subjects. Scores 12 (coef 2) and 8 (coef 1) plus
					' an unscored subject with coef 3 give 32/3 = 10.67.
					fld.Append(", ROUND(SUM(sa" & k & "*coef)/SUM(COALESCE(sa" & k & "-sa" & k & "+coef, 0)), 2) as t" & k)
				Next
				fld.Append(" FROM (" & results(CurrentAcadYear,"", cls, ser, strm, 0) & ") X INNER JOIN subjects ON (subj=subjects_id) WHERE countable = true AND ay=" & CurrentAcadYear & " GROUP BY students_snum")
				
				' Counts the terms that have an average; t1=10, t2=12 and no t3 give ann = 22/2 =
				' 11.
				Dim DivN As String = "(if(t1 is null, 0, 1) + if(t2 is null, 0, 1) + if(t3 is null, 0, 1))" 
				Dim ANN As String = ", ROUND((COALESCE(t1, 0)+COALESCE(t2,0)+COALESCE(t3,0))/" & DivN & ",2) as ann"
				' The LEFT JOIN keeps students who have no results. Rows are ordered by class,
				' then by annual average, highest first.
				LN.SQL = "SELECT snum, sname, gender_id, cls, ser, strm, dob, pob" & ANN & "," & DivN & " as n, P.*, p1+p2+p3 AS annpaps FROM students LEFT JOIN (" & fld.ToString & ") P ON (snum=P.psnum) WHERE ay=" & CurrentAcadYear & " GROUP BY snum ORDER BY cls ASC, ser ASC, strm ASC, ann DESC;"
				LN.FillDataTable(DT, False)
				
			Catch ex As Exception
				MessageBox.Show(ex.message, "Read All Averages error")
			Finally
				If LN IsNot Nothing then LN.Dispose()
			End Try
			' Counted even after an error, so progress can still reach 100%.
			n+= 1
		Next
		complete = True
	End Sub
	
	Sub Global_AVG_PeogressLoad(sender As Object, e As EventArgs)
		Dim t As New Thread(AddressOf GetData)
		t.IsBackground = True
		t.Start()
	End Sub
	
	Sub Timer1Tick(sender As Object, e As EventArgs)
		If total > 0 Then
			' For example, n=3 and total=12 give 25%.
			Dim j As Integer = CInt (100*n/total)
	       label2.Text = j & "%"
	       ProgressBar1.Value = j
		End If		
		If complete = True Then Close()
	End Sub
	
	Protected Overrides Function ProcessCmdKey(ByRef msg as Message, keyData as Keys) as Boolean
		If keyData = Keys.Escape Then
			If MsgBox("Are you sure you want to exit the calculation?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				esc = True
			End If
			' Escape is consumed whether or not the user confirms.
			Return True
		End If
		Return False
	End Function
	
	Sub Button1Click(sender As Object, e As EventArgs)
		If MsgBox("Are you sure you want to exit the calculation?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			esc = True
		End If
	End Sub
	
End Class
