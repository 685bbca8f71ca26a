''' <summary>
''' Copies the current-year subject offers of another class and series into cls/ser: the ticked
''' subjects keep their status, type, coefficient, periods and tests. Subjects the class already
''' offers are left as they are. Compulsory ones give the registered students results rows.
''' </summary>
Public Partial Class CopySubjectsFrom
    ''' <summary>
    ''' A form that copies subject offers from another class and series into cls/ser. The caller
    ''' sets cls and ser before the form loads, because the load query and title use them. The user
    ''' picks a source, and the grid lists only the subjects cls/ser lacks. Button1 then builds two
    ''' statements per ticked subject and sends them all in one AcadRun call. OK becomes True only
    ''' after that call succeeds.
    ''' </summary>
    Public cls, ser As Integer
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub CopySubjectsFromLoad(sender As Object, e As EventArgs)
        FormStyle(Me, "")
        Me.Text = "Copy Subjects to " & Classname(cls, ser, 0)
        ' Lists only other class/series pairs with offers this year, limited to section sch or to
        ' levels up to MaxGeneralLevel.
        Dim dt As DataTable = AcadTable("SELECT DISTINCT CONCAT(classes_id, '-', series_id) AS k, classname, series_name FROM subject_offers INNER JOIN classes ON (classes.id=classes_id) INNER JOIN series ON (series.id=series_id) WHERE ay_id=@1 AND (classes.sections_id=@2 OR classes.level <= @3) AND NOT (classes_id=@4 AND series_id=@5) ORDER BY level, classname, series_name", CurrentAcadYear, sch, MaxGeneralLevel(""), cls, ser)
        ' A series of "-" is dropped from the name. For example, classname "Form 1" with series
        ' "A" shows "Form 1 A".
        dt.Columns.Add("nm", GetType(String), "classname + IIF(series_name = '-', '', ' ' + series_name)")
        comboBox1.DataSource = dt
        comboBox1.DisplayMember = "nm"
        comboBox1.ValueMember = "k"
        comboBox1.SelectedIndex = -1
    End Sub

    Private Function Source() As String()
        ' The key "4-2" splits into {"4", "2"}: the source class, then the series.
        Return CStr(comboBox1.SelectedValue).Split("-"c)
    End Function

    Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        dataGridView1.Rows.Clear()
        Dim s() As String = Source()
        ' NOT IN leaves out subjects cls/ser already offers, and every listed row starts ticked.
        For Each r As DataRow In AcadTable("SELECT subjects_id, subject_title FROM subject_offers INNER JOIN subjects ON (subjects.id=subjects_id) WHERE classes_id=@1 AND series_id=@2 AND ay_id=@3 AND subjects_id NOT IN (SELECT subjects_id FROM subject_offers WHERE classes_id=@4 AND series_id=@5 AND ay_id=@3) ORDER BY sorder, LOWER(subject_title)", s(0), s(1), CurrentAcadYear, cls, ser).Rows
            dataGridView1.Rows.Add(True, r("subject_title").ToString, r("subjects_id"))
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If comboBox1.SelectedIndex < 0 Then Exit Sub
        ' Commits a checkbox still being edited so that its tick is read below.
        dataGridView1.EndEdit()
        Dim s() As String = Source()
        Dim n As Integer = 0
        Dim q As New System.Text.StringBuilder
        For Each r As DataGridViewRow In dataGridView1.Rows
            If CBool(r.Cells(0).Value) Then
                Dim id As Integer = CInt(r.Cells(2).Value)
                ' INSERT IGNORE leaves an existing offer row unchanged.
                q.Append("INSERT IGNORE INTO subject_offers (subjects_id, classes_id, series_id, ay_id, subject_status_id, coef, subject_type_id, ppd, dpw, sorder, " & OfferTestCols & ") " &
                         "SELECT subjects_id, @2, @3, ay_id, subject_status_id, coef, subject_type_id, ppd, dpw, sorder, " & OfferTestCols & " FROM subject_offers WHERE subjects_id=" & id & " AND classes_id=@6 AND series_id=@7 AND ay_id=@4;")
                ' Only offers with subject_status_id 1 create results rows. An existing results
                ' row just gets its coef refreshed.
                q.Append("INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) SELECT o.subjects_id, acadyears_id, students_snum, @2, o.coef FROM registration INNER JOIN subject_offers o ON (o.subjects_id=" & id & " AND o.classes_id=@2 AND o.series_id=@3 AND o.ay_id=@4 AND o.subject_status_id=1) WHERE acadyears_id=@4 AND class_series_classes_id=@2 AND class_series_series_id=@3 ON DUPLICATE KEY UPDATE coef=o.coef;")
                n += 1
            End If
        Next
        If n = 0 Then
            MsgBox("Tick the subjects to copy")
            Exit Sub
        End If
        ' The placeholders @2, @3, @4, @6 and @7 line up with cls, ser, CurrentAcadYear and the
        ' source class and series in the argument list.
        If AcadRun(q.ToString, 0, cls, ser, CurrentAcadYear, 0, s(0), s(1)) Then
            XMessagebox(n & " subject(s) copied.", 1, Nothing)
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
