Imports MySql.Data.MySqlClient

Public Class students_subjects
    Public cls, ser, strm As Integer
    Public sid As String = ""
    Private dt As New DataTable

    Public Sub Students_subjectsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' The subjects offered to the class this year; a results row means the student takes it.
        dt = getdatatable("SELECT subject_offers.subjects_id, subject_title, subject_offers.coef, status_" & lng & " AS st, (results.subjects_id IS NOT NULL) AS taken" &
            " FROM subject_offers INNER JOIN subjects ON (subjects.id = subject_offers.subjects_id)" &
            " LEFT JOIN subject_status ON (subject_status.id = subject_offers.subject_status_id)" &
            " LEFT JOIN results ON (results.subjects_id = subject_offers.subjects_id AND registration_acadyears_id = " & CurrentAcadYear & " AND registration_students_snum = '" & sid.Replace("'", "''") & "')" &
            " WHERE ay_id = " & CurrentAcadYear & " AND subject_offers.classes_id = " & cls & " AND series_id = " & ser & " ORDER BY LOWER(subject_title)", "", True, 0)
        ' Grid rows are added in dt's order, so grid row i and dt row i describe the same subject,
        ' and Button2Click depends on this pairing.
        dataGridView1.Rows.Clear()
        For Each r As DataRow In dt.Rows
            ' taken is 1 when the LEFT JOIN found a results row for the student this year, and 0
            ' otherwise.
            dataGridView1.Rows.Add(CBool(r("taken")), r("subject_title").ToString, r("coef").ToString, r("st").ToString)
        Next
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' Commits a check box still being edited so that its new value is in the cell before it is
        ' read.
        dataGridView1.EndEdit()
        Dim dropped As Integer = 0
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Only subjects that had a results row and are now unticked are counted, so unticking
            ' 2 of 5 taken subjects gives 2 and the warning; newly ticked subjects need no
            ' warning.
            If CBool(dt.Rows(i)("taken")) And Not CBool(dataGridView1.Rows(i).Cells(0).Value) Then dropped += 1
        Next
        If dropped > 0 AndAlso MsgBox(dropped & " subject(s) will be removed with the marks entered for them this year. Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Using db As New TalneVel
            Try
                ' Every insert and delete runs in one transaction, so any failure rolls all of
                ' them back and leaves the form open.
                db.InitializeTransaction()
                ' These parameters are added once and shared by each statement below, while the
                ' subject id and coefficient are written into the SQL text.
                db.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                db.AddParameter("@sid", MySqlDbType.VarChar, 25, sid)
                db.AddParameter("@cls", MySqlDbType.Int32, 11, cls)
                For i As Integer = 0 To dt.Rows.Count - 1
                    Dim taken As Boolean = CBool(dataGridView1.Rows(i).Cells(0).Value)
                    ' Rows whose tick matches the loaded state are skipped, so only changes touch
                    ' results.
                    If taken = CBool(dt.Rows(i)("taken")) Then Continue For
                    Dim subj As String = dt.Rows(i)("subjects_id").ToString
                    If taken Then
                        ' The new results row takes its coefficient from the subject offer, passed
                        ' through Regionalize first.
                        db.ExecuteTransaction("INSERT INTO results (registration_acadyears_id, registration_students_snum, subjects_id, classes_id, coef) VALUES (@ay, @sid, " & subj & ", @cls, " & Regionalize(dt.Rows(i)("coef").ToString) & ");")
                    Else
                        ' Deleting this year's results row for the subject is the removal the
                        ' warning above counted.
                        db.ExecuteTransaction("DELETE FROM results WHERE registration_acadyears_id=@ay AND registration_students_snum=@sid AND subjects_id=" & subj & ";")
                    End If
                Next
                db.CommitTransaction()
            Catch ex As Exception
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Student subjects")
                Exit Sub
            End Try
        End Using
        ' Only reached after a commit, because the failure path exits earlier.
        XMessagebox("Subjects saved.", 1, Nothing)
        Me.Close()
    End Sub
End Class
