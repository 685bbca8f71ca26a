Imports MySql.Data.MySqlClient
''' <summary>
''' Adds students of a class (class, series, stream, year) who have no results row for the subject
''' to that subject's list (AcadMarksPanel, "Add Student").
''' </summary>
Public Class AddStudent
    ''' <summary>
    ''' The caller sets these before showing the form: classID, series, streams and ayear pick the
    ''' class group and year, and subjectID picks the subject. coef is written into every results
    ''' row this form adds.
    ''' </summary>
    Public classID, series, streams, subjectID, ayear As Integer
    Public coef As Single
    ''' <summary>
    ''' Set only when at least one insert added a row; a failed save sets it back to False.
    ''' </summary>
    Public OK As Boolean = False

    Sub AddStudentLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Dim dt As New DataTable
        Using q As New TalneVel
            Try
                ' The NOT EXISTS keeps out students who already have a results row for this
                ' subject and year, and rows whose del is not 0 are left out.
                q.SQL = "SELECT snum, sname FROM registration INNER JOIN students ON (snum = students_snum) WHERE del = 0 AND acadyears_id = @ay" &
                    " AND class_series_classes_id = @cls AND class_series_series_id = @ser AND class_series_streams_id = @strm" &
                    " AND NOT EXISTS (SELECT 1 FROM results WHERE registration_acadyears_id = @ay AND registration_students_snum = snum AND subjects_id = @subj) ORDER BY sname"
                q.InitializeCommand()
                q.AddParameter("@ay", MySqlDbType.Int32, 11, ayear)
                q.AddParameter("@cls", MySqlDbType.Int32, 11, classID)
                q.AddParameter("@ser", MySqlDbType.Int32, 11, series)
                q.AddParameter("@strm", MySqlDbType.Int32, 11, streams)
                q.AddParameter("@subj", MySqlDbType.Int32, 11, subjectID)
                q.FillDataTable(dt)
            Catch ex As Exception
                ' After a failed query dt stays empty, so the grid stays empty and label1 reports
                ' 0 students.
                MessageBox.Show(ex.Message, "Error loading students")
            End Try
        End Using
        For Each r As DataRow In dt.Rows
            ' Column 0 is the tick box, starting unticked; column 1 holds snum, which Button1Click
            ' reads back for the insert.
            dataGridView1.Rows.Add(False, r("snum").ToString, r("sname").ToString)
        Next
        label1.Text = dt.Rows.Count & IIf(lng = "en", " student(s) not taking the subject", " élève(s) sans la matière")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                ' INSERT IGNORE skips a row the database refuses as a duplicate instead of failing
                ' the whole save; such a row reports 0 affected rows.
                q.Command.CommandText = "INSERT IGNORE INTO results (registration_acadyears_id, registration_students_snum, subjects_id, coef, classes_id) VALUES (@ay, @snum, @subj, @coef, @cls)"
                For Each r As DataGridViewRow In dataGridView1.Rows
                    If CBool(r.Cells(0).Value) Then
                        ' The same command is reused for every ticked student, so the previous
                        ' student's parameters are cleared first.
                        q.Command.Parameters.Clear()
                        q.AddParameter("@ay", MySqlDbType.Int32, 11, ayear)
                        q.AddParameter("@snum", MySqlDbType.VarChar, 255, r.Cells(1).Value.ToString)
                        q.AddParameter("@subj", MySqlDbType.Int32, 11, subjectID)
                        q.AddParameter("@coef", MySqlDbType.Float, 11, coef)
                        q.AddParameter("@cls", MySqlDbType.Int32, 11, classID)
                        ' If no row is ticked, or every insert was ignored, OK stays False and the
                        ' form stays open.
                        If q.Command.ExecuteNonQuery() > 0 Then OK = True
                    End If
                Next
                q.CommitTransaction()
            Catch ex As Exception
                ' Any error undoes every insert of this save, so either all ticked students are
                ' added or none are.
                q.RollbackTransaction()
                OK = False
                MessageBox.Show(ex.Message, "Error adding students")
            End Try
        End Using
        If OK Then Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)
        For Each r As DataGridViewRow In dataGridView1.Rows
            ' Ticks or unticks every student at once.
            r.Cells(0).Value = checkBox1.Checked
        Next
    End Sub
End Class
