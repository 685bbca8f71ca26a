' Recalculates the current term's exam mark for each competency-based result row of the current
' academic year on a background thread, while a timer on the UI thread reports progress.
' Button1Click resets the counters, starts UpdateMarks and enables timer1. UpdateMarks first
' deletes orphaned competency marks, then rewrites each results row, all inside one transaction.
' total, done and finished are shared between the worker and Timer1Tick. Button2Click stops a live
' worker before closing.
Imports System.Data
Imports DBTools

Public Partial Class Check_competency_inconsistency
    ''' <summary>
    ''' total and done are written by the worker thread and read by Timer1Tick; total is the number
    ''' of results rows to update.
    ''' </summary>
    Dim total As Integer = 0
    Dim done As Integer = 0
    ''' <summary>
    ''' finished is set False only by Button1Click and back to True only after a successful commit,
    ''' which is what stops the timer and re-enables the buttons.
    ''' </summary>
    Dim finished As Boolean = True
    Dim th As System.Threading.Thread
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        ' Exceptions raised while stopping the worker are swallowed, so the form closes in every
        ' case.
        Try
            If th IsNot Nothing Then
                If th.IsAlive Then th.Abort()
            End If
        Catch ex As Exception

        End Try

        Me.Close()
    End Sub

    Sub Check_competency_inconsistencyLoad(sender As Object, e As EventArgs)

    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        th = New Threading.Thread(AddressOf UpdateMarks)
        th.IsBackground = True
        ' Counters are reset before the thread starts so the first ticks do not show the previous
        ' run as complete.
        done = 0
        finished = False
        th.Start()
        Me.button1.Enabled = False
        Me.timer1.Enabled = True
    End Sub

    Sub UpdateMarks()
        ' Each results row of the current year in a competency-based class is recalculated once
        ' (other classes' exam marks are not made of competencies), and total is that row count,
        ' so progress is per row.
        Dim dtComp As DataTable = getdatatable("SELECT registration_acadyears_id as ay, registration_students_snum as snum, subjects_id as subj FROM results WHERE registration_acadyears_id=" & CurrentAcadYear & " AND classes_id IN (SELECT clsx FROM classesx WHERE comp_basedx AND ayx=" & CurrentAcadYear & ")", "", True, 0)

        total = dtComp.Rows.Count
        Dim success = False


        Using db As New TalneVel()
            Try
                Dim strSQL As String
                db.InitializeTransaction()

                'Delete marks which do not exist in the competency table
                Dim qB As New System.Text.StringBuilder

                ' The LEFT JOIN with c.ay IS NULL keeps only current-year, current-term marks that
                ' have no competency row for the student's class, series, subject, term and order;
                ' removing them first keeps them out of the averages below.
                qB.AppendLine("DELETE rc ")
                qB.AppendLine(" FROM result_competency rc")
                qB.AppendLine(" INNER JOIN registration r ")
                qB.AppendLine("   ON rc.c_snum = r.students_snum ")
                qB.AppendLine("  AND rc.c_ay = r.acadyears_id")
                qB.AppendLine(" LEFT JOIN competency c ")
                qB.AppendLine("   ON rc.c_ay = c.ay")
                qB.AppendLine("  AND r.class_series_classes_id = c.cls")
                qB.AppendLine("  AND r.class_series_series_id = c.ser")
                qB.AppendLine("  AND rc.c_subj = c.subj")
                qB.AppendLine("  AND rc.c_term = c.term")
                qB.AppendLine("  AND rc.c_order = c.corder")
                qB.AppendLine(" WHERE c.ay IS NULL")
                qB.AppendLine("  AND rc.c_ay = " & CurrentAcadYear)
                qB.AppendLine("  AND rc.c_term = " & CurrentTerm & ";")
                
                strSQL = qB.ToString
                db.ExecuteTransaction(strSQL)

                For i As Integer = 0 To dtComp.Rows.Count - 1
                    ' Weighted average of the term's competency marks. For weight/mark pairs
                    ' (2,15), (1,12), (3,NULL), SUM ignores the null product, giving 30+12=42; the
                    ' denominator counts only weights that have a mark, 2+1=3, so the result is
                    ' 14.00. {0} is the term, so term 2 writes exam2 and sets upd23.
                    strSQL = "UPDATE results SET exam{0} = (SELECT ROUND(SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)), 2) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                    With dtComp.Rows(i)
                        db.ExecuteTransaction(String.Format(strSQL, CurrentTerm, .Item("subj"), .Item("ay"), .Item("snum").ToString))
                    End With
                    done += 1
                Next
                db.CommitTransaction()
                success = True

            Catch ex As Exception
                ' The rollback also undoes the delete, and success stays False, so finished is not
                ' set and no completion message appears.
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error updating competency Marks")
            End Try
        End Using

        If success Then
            finished = True
            MsgBox("Completed!")
        End If
    End Sub

    Sub Timer1Tick(sender As Object, e As EventArgs)
        If finished Then
            Me.timer1.Enabled = False
            Me.label1.Text = "100% Done"
            Me.progressBar1.Value = 100
            Me.button1.Enabled = True
            Me.button2.Enabled = True

        ElseIf total > 0 Then
            ' VB's / operator gives a fractional result, so done=37 of total=150 yields 24.666...
            ' before RoundAZ is applied.
            Me.label1.Text = RoundAZ((done * 100) / total, 1) & "% Done"
            Me.progressBar1.Value = Convert.ToInt32(RoundAZ((done * 100) / total, 0))
        Else
            Me.label1.Text = "0% Done"
            Me.progressBar1.Value = 0
        End If
    End Sub
End Class
