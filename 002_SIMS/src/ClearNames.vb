''' <summary>
''' Removes from the current year the students who have no mark at all (every sequence and exam of
''' every subject empty): their results rows and their registration, class by ticked class.
''' </summary>
Public Partial Class ClearNames
    ''' <summary>
    ''' Set True only after the students have been removed.
    ''' </summary>
    Public OK As Boolean = False
    ''' <summary>Registrations of the year whose results hold no mark. @1 year, @2 section.</summary>
    Private Const NoMarks As String = "FROM registration INNER JOIN classes ON (classes.id=class_series_classes_id) WHERE acadyears_id=@1 AND sections_id=@2 AND NOT EXISTS (SELECT 1 FROM results WHERE registration_acadyears_id=acadyears_id AND registration_students_snum=students_snum AND COALESCE(seq1, seq2, seq3, seq4, seq5, seq6, exam1, exam2, exam3) IS NOT NULL)"

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub ClearNamesLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' Gives one row per class, series and stream, with the count of its registrations that
        ' have no mark.
        For Each r As DataRow In AcadTable("SELECT class_series_classes_id c, class_series_series_id s, class_series_streams_id t, COUNT(*) n " & NoMarks & " GROUP BY c, s, t ORDER BY level, c, s, t", CurrentAcadYear, sch).Rows
            ' Column 3 keeps the "classes-series-streams" key of the row.
            dataGridView1.Rows.Add(False, Classname(CInt(r("c")), CInt(r("s")), CInt(r("t"))), r("n"), r("c") & "-" & r("s") & "-" & r("t"))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Dim q As New System.Text.StringBuilder
        Dim n As Integer = 0
        For Each r As DataGridViewRow In dataGridView1.Rows
            If CBool(r.Cells(0).Value) Then
                Dim k() As String = CStr(r.Cells(3).Value).Split("-"c)
                ' CInt makes sure only numbers reach the SQL text built from the key.
                Dim w As String = String.Format(" AND class_series_classes_id={0} AND class_series_series_id={1} AND class_series_streams_id={2}", CInt(k(0)), CInt(k(1)), CInt(k(2)))
                ' For each ticked class, the temporary list is emptied, then filled with that
                ' class's mark-less students. Both deletes then use that same captured list.
                q.Append("CREATE TEMPORARY TABLE IF NOT EXISTS cn_list (snum VARCHAR(50)); DELETE FROM cn_list;")
                q.Append("INSERT INTO cn_list SELECT students_snum " & NoMarks & w & ";")
                q.Append("DELETE FROM results WHERE registration_acadyears_id=@1 AND registration_students_snum IN (SELECT snum FROM cn_list);")
                q.Append("DELETE FROM registration WHERE acadyears_id=@1 AND students_snum IN (SELECT snum FROM cn_list)" & w & ";")
                ' n adds up the counts shown on load; they are not recounted before deleting.
                n += CInt(r.Cells(2).Value)
            End If
        Next
        ' Nothing is done when no class is ticked.
        If q.Length = 0 Then Exit Sub
        If MsgBox(n & " student(s) will be removed from this year's classes. Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Every ticked class is cleared in one AcadRun call, with @1 the current year and @2 the
        ' section.
        If AcadRun(q.ToString, CurrentAcadYear, sch) Then
            XMessagebox(n & " student(s) cleared.", 1, Nothing)
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
