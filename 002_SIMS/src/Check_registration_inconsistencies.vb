' Adds the missing results rows for the current academic year. For each active subject offer
' (subject_status_id = 1), every non-deleted student registered in that class and series gets a
' results row carrying the offer's coefficient. The Load handler counts the missing pairs and
' disables button1 when there are none. Button1Click runs InsertStudents on a background thread,
' and Timer1Tick reads total, done and finished to draw progress. All inserts share one
' transaction, which is committed only after every offer has been processed.
Imports System.Data
Imports DBTools

Public Partial Class Check_registration_inconsistencies
    Dim total As Integer = 0
    Dim done As Integer = 0
    Dim finished As Boolean = True

    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim th As New Threading.Thread(AddressOf InsertStudents)
        th.IsBackground = True
        th.Start()
        Me.button1.Enabled = False
        ' Closing is blocked while the worker runs; Timer1Tick re-enables button2 once finished
        ' turns True.
        Me.button2.Enabled = False
        finished = False
        Me.timer1.Enabled = True
    End Sub

    Sub InsertStudents()
        Dim dt As DataTable = getdatatable("SELECT subjects_id, classes_id, series_id, coef FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND subject_status_id = 1", "", True, 0)
        ' total counts subject offers rather than inserted rows, so progress advances once per
        ' offer.
        total = dt.Rows.Count
        Dim success = False

        Using db As New TalneVel()
            Try
                Dim strSQL As String
                db.InitializeTransaction()
                For i As Integer = 0 To dt.Rows.Count - 1
                    ' Lists non-deleted students registered in the offer's class and series for
                    ' the current year. It is read through getdatatable, outside the db
                    ' transaction.
                    strSQL = "SELECT students_snum FROM registration INNER JOIN students ON (snum=students_snum) WHERE del = false AND acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}"
                    With dt.Rows(i)
                        strSQL = String.Format(strSQL, CurrentAcadYear, .Item(1), .Item(2))
                    End With
                    Dim dtInsert As DataTable = getdatatable(strSQL, "", True, 0)

                    For y As Integer = 0 To dtInsert.Rows.Count - 1
                        ' INSERT IGNORE skips rows that would duplicate an existing key, so
                        ' students who already have a results row for the subject are left as they
                        ' are.
                        strSQL = "INSERT IGNORE INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES ({0}, {1}, '{2}', {3}, {4})"
                        ' Under a culture with a comma decimal separator, a coefficient of 1.5
                        ' formats as "1,5", which SQL would read as two values; the replacement
                        ' turns it into 1.5.
                        strSQL = String.Format(strSQL, dt.Rows(i)(0), CurrentAcadYear, dtInsert.Rows(y)(0), dt.Rows(i)(1), dt.Rows(i)(3).ToString.Replace(",", "."))

                        db.ExecuteTransaction(strSQL)
                    Next

                    done += 1
                Next
                db.CommitTransaction()
                success = True

            Catch ex As Exception
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error updatin subjects")
            End Try

        End Using
        If success Then
            finished = True
            MsgBox("Completed!")
        End If
    End Sub

    Sub Check_registration_inconsistenciesLoad(sender As Object, e As EventArgs)
        Dim dtCheck As DataTable

        Dim str_SQL As String = "SELECT COUNT(*) as c FROM subject_offers INNER JOIN registration ON (classes_id=class_series_classes_id AND series_id=class_series_series_id AND subject_status_id=1 AND acadyears_id=ay_id AND acadyears_id=" & CurrentAcadYear & ") INNER JOIN students ON (snum=students_snum AND del = false)"
        ' The LEFT JOIN with WHERE registration_students_snum IS NULL counts offer/student pairs
        ' that have no results row. For example, 3 offers × 40 students with 110 existing rows
        ' gives 10.
        str_SQL += " LEFT JOIN results ON (registration_acadyears_id=acadyears_id AND subject_offers.subjects_id = results.subjects_id AND registration_students_snum=students_snum) WHERE registration_students_snum IS NULL"

        dtCheck = getdatatable(str_SQL, "", True, 0)

        If dtCheck.Rows.Count > 0 Then
            ' When the count is zero, button1 is disabled, but the label still reports "0
            ' inconsistencies found".
            If dtCheck.Rows(0)(0) > 0 Then

            Else
                Me.button1.Enabled = False
            End If
            Me.label1.Text = dtCheck.Rows(0)(0) & " inconsistencies found"
        End If

    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Sub Timer1Tick(sender As Object, e As EventArgs)
        If finished Then
            Me.timer1.Enabled = False
            Me.label1.Text = "100% Done"
            Me.progressBar1.Value = 100
            Me.button2.Enabled = True

        ElseIf total > 0 Then
            Me.label1.Text = RoundAZ((done * 100) / total, 1) & "% Done"
            Me.progressBar1.Value = Convert.ToInt32(RoundAZ((done * 100) / total, 0))
        Else
            Me.label1.Text = "0% Done"
            Me.progressBar1.Value = 0
        End If
    End Sub
End Class
