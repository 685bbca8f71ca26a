''' <summary>
''' The timetable screen: periods of a profile, the staff's days and periods off, generation of the
''' school timetable with NewTimeTable into GTT (which Class_Timetable and PrintTimeTable read), a
''' class's week shown as a grid, and the printouts by class or by teacher.
''' </summary>
Public Class TimeTableControl
    ''' <summary>The generator of the last run (unscheduled subjects, success rate).</summary>
    Public gen As NewTimeTable

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the profile combo, selecting the first profile when none is selected. It then fills
    ''' the class combo and draws the grid.
    ''' </summary>
    Public Sub PopulateTT()
        Me.BackColor = clor
        LoadCombo(comboBox1, "tt_profiles", "name", "id", -1, "", "id")
        If comboBox1.SelectedIndex < 0 And comboBox1.Items.Count > 0 Then comboBox1.SelectedIndex = 0
        ' The key k is "class-series-stream", for example "3-1-2". Generate, ShowClass and the
        ' class printout all split it in this same form.
        Dim dt As DataTable = AcadTable("SELECT CONCAT(classes_id, '-', series_id, '-', streams_id) AS k, classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes.id=classes_id) WHERE visible = true AND sections_id=@1 ORDER BY level, classname, series_id, streams_id", sch)
        dt.Columns.Add("nm")
        For Each r As DataRow In dt.Rows
            r("nm") = Classname(CInt(r("classes_id")), CInt(r("series_id")), CInt(r("streams_id")))
        Next
        comboBox2.DataSource = dt
        comboBox2.DisplayMember = "nm"
        comboBox2.ValueMember = "k"
        ShowClass()
    End Sub

    ''' <summary>
    ''' Generates the timetable of the visible classes of the current section with the days and
    ''' periods of profile p: each subject offered this year (and each sub-subject) for ppd
    ''' consecutive periods on dpw days, taught by its class teacher, joined subjects together, and
    ''' each teacher kept off his days and periods off (staff.off_days). Returns the rows of GTT:
    ''' lessons and, for every class and day, its breaks ("*" in column 8).
    ''' </summary>
    Public Function Generate(p As Integer) As DataTable
        ' A new generator is made each run; Button3Click reads its results right after.
        gen = New NewTimeTable
        Dim days As DataTable = AcadTable("SELECT id, day_id FROM weekdays WHERE tt_profiles_id=@1 ORDER BY day_id", p)
        Dim periods As DataTable = AcadTable("SELECT id, break FROM periods WHERE tt_profiles_id=@1 ORDER BY time_start", p)
        Dim teaching As New List(Of Integer)
        ' Only periods that are not breaks are given to the generator, and every day gets the same
        ' list.
        For Each r As DataRow In periods.Rows
            If Not CBool(r("break")) Then teaching.Add(CInt(r("id")))
        Next
        For Each d As DataRow In days.Rows
            gen.AddPeriod(CInt(d("id")), teaching)
        Next
        ' These joins keep offers only for visible class series of section @2.
        Dim cs As String = "INNER JOIN class_series ON (class_series.classes_id=subject_offers.classes_id AND class_series.series_id=subject_offers.series_id) INNER JOIN classes c ON (c.id=class_series.classes_id AND c.sections_id=@2 AND class_series.visible = true)"
        ' Subjects and sub-subjects come out in one table with the same key format. Their ids go
        ' in s and their names in t, and only rows with ppd and dpw above zero are kept.
        Dim subs As DataTable = AcadTable("SELECT CONCAT(class_series.classes_id, '-', class_series.series_id, '-', streams_id) AS k, subject_offers.subjects_id AS s, ppd, dpw, subject_title AS t FROM subject_offers INNER JOIN subjects ON (subjects.id=subjects_id) " & cs & " WHERE ay_id=@1 AND ppd > 0 AND dpw > 0" &
            " UNION ALL SELECT CONCAT(cls, '-', ser, '-', streams_id), ssid, ppd, dpw, ssname FROM sub_subject_offers INNER JOIN class_series ON (classes_id=cls AND series_id=ser) INNER JOIN classes c ON (c.id=cls AND c.sections_id=@2 AND class_series.visible = true) WHERE ppd > 0 AND dpw > 0", CurrentAcadYear, sch)
        Dim teachers As New Dictionary(Of String, String)
        ' The teacher key adds "|subject" to the class key, for example "3-1-2|7". Rows with an
        ' empty staff number are skipped, and a later row for the same key overwrites an earlier
        ' one.
        For Each r As DataRow In AcadTable("SELECT CONCAT(class_series_classes_id, '-', class_series_series_id, '-', class_series_streams_id, '|', subjects_id) AS k, staff_tnum FROM class_teachers WHERE acadyears_id=@1 AND staff_tnum <> ''", CurrentAcadYear).Rows
            teachers(r("k").ToString) = r("staff_tnum").ToString
        Next
        Dim titles As New Dictionary(Of String, String)
        For Each r As DataRow In subs.Rows
            Dim k As String = r("k") & "|" & r("s")
            ' A subject without a teacher gets a name of its own ("#" prints blank), so that
            ' teacherless subjects of different classes do not block each other.
            Dim t As String = If(teachers.ContainsKey(k), teachers(k), "#" & k)
            gen.AddClassSubject(r("k").ToString, CInt(r("s")), CInt(r("ppd")), CInt(r("dpw")), t)
            titles(k) = r("t").ToString
        Next
        For Each r As DataRow In AcadTable("SELECT gid, CONCAT(cls, '-', ser, '-', strm) AS k, subj FROM concurrent_subjects").Rows
            ' A joined-subject row is used only when its class already has subjects in the
            ' generator.
            If gen.classSubjects.ContainsKey(r("k").ToString) Then gen.AddJoinedSubject(CInt(r("gid")), r("k").ToString, CInt(r("subj")))
        Next
        ' staff.off_days: "-"-separated days, "N" a day off, "N[ids" a working day with the periods ids off.
        For Each r As DataRow In AcadTable("SELECT tnum, off_days FROM staff WHERE del = 0 AND LENGTH(off_days) > 0").Rows
            ' For example, "1-3[2,5" makes day 1 a full day off and marks periods 2 and 5 off on
            ' day 3. Days are mapped to this profile's weekday row ids, so off periods read as
            ' "<weekday id>-2". A day number not in the profile adds nothing.
            Dim offDays As New List(Of Integer), offPeriods As New List(Of String)
            For Each entry As String In r("off_days").ToString.Split("-"c)
                If entry = "" Then Continue For
                Dim part() As String = entry.Split("["c)
                ' Val reads the leading number of the entry, so the text after "[" is ignored
                ' here.
                For Each d As DataRow In days.Select("day_id=" & Val(part(0)))
                    If part.Length = 1 Then
                        offDays.Add(CInt(d("id")))
                    Else
                        For Each pid As String In part(1).Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                            offPeriods.Add(d("id") & "-" & pid)
                        Next
                    End If
                Next
            Next
            ' Both lists are passed for every teacher read here, even when one of them is empty.
            gen.AddTeacherOffDays(r("tnum").ToString, offDays)
            gen.AddTeacherOffPeriods(r("tnum").ToString, offPeriods)
        Next
        gen.GenerateTimetable()

        Dim names As New Dictionary(Of String, String)
        ' Names of all staff are read, deleted ones included, to label the lessons.
        For Each r As DataRow In AcadTable("SELECT tnum, tname FROM staff").Rows
            names(r("tnum").ToString) = r("tname").ToString
        Next
        ' GTT layout: Class, Series, Stream and Subject are integers, Staff is the staff number,
        ' and Day and Period are the weekday and period row ids. Mark is "" for lessons and "*"
        ' for breaks; SubjectT and StaffT are display texts.
        Dim tt As New DataTable
        For Each c As String In {"Class", "Series", "Stream", "Subject"}
            tt.Columns.Add(c, GetType(Integer))
        Next
        tt.Columns.Add("Staff", GetType(String))
        tt.Columns.Add("Day", GetType(Integer))
        tt.Columns.Add("Period", GetType(Integer))
        For Each c As String In {"ClassName", "Mark", "SubjectT", "StaffT"}
            tt.Columns.Add(c, GetType(String))
        Next
        For Each r As DataRow In gen.timetable.Rows
            Dim k() As String = r("Class").ToString.Split("-"c)
            Dim staffNum As String = r("Teacher").ToString
            ' The title lookup relies on each placed class-subject pair having been added to
            ' titles above. StaffT is blank for "#" placeholders and unknown numbers.
            tt.Rows.Add(k(0), k(1), k(2), r("Subject"), staffNum, r("Day"), r("Period"), Classname(CInt(k(0)), CInt(k(1)), CInt(k(2))), "",
                        titles(r("Class") & "|" & r("Subject")), If(names.ContainsKey(staffNum), names(staffNum), ""))
        Next
        ' Break rows are added for every class known to the generator, on every day, for every
        ' break period, with Subject 0 and no staff.
        For Each c As String In gen.classSubjects.Keys
            Dim k() As String = c.Split("-"c)
            For Each d As DataRow In days.Rows
                For Each b As DataRow In periods.Select("break")
                    tt.Rows.Add(k(0), k(1), k(2), 0, "", d("id"), b("id"), Classname(CInt(k(0)), CInt(k(1)), CInt(k(2))), "*", "BREAK", "")
                Next
            Next
        Next
        Return tt
    End Function

    ''' <summary>Shows the chosen class's week: periods down, days across.</summary>
    Sub ShowClass()
        ' The grid is cleared first, so it stays empty when no profile is selected.
        dataGridView1.Columns.Clear()
        If comboBox1.SelectedValue Is Nothing Then Exit Sub
        Dim days As DataTable = AcadTable("SELECT id, dd FROM weekdays WHERE tt_profiles_id=@1 ORDER BY day_id", comboBox1.SelectedValue)
        Dim periods As DataTable = AcadTable("SELECT id, pp FROM periods WHERE tt_profiles_id=@1 ORDER BY time_start", comboBox1.SelectedValue)
        For Each d As DataRow In days.Rows
            dataGridView1.Columns.Add("d" & d("id"), d("dd").ToString)
        Next
        dataGridView1.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        ' One row per period of the profile, breaks included, with the period label as the row
        ' header.
        For Each p As DataRow In periods.Rows
            Dim n As Integer = dataGridView1.Rows.Add()
            dataGridView1.Rows(n).HeaderCell.Value = p("pp").ToString
            ' Without a generated timetable or a chosen class, the rows are added but left blank.
            If GTT Is Nothing Or comboBox2.SelectedValue Is Nothing Then Continue For
            Dim k() As String = CStr(comboBox2.SelectedValue).Split("-"c)
            For Each d As DataRow In days.Rows
                Dim cell As String = ""
                ' Day and Period in GTT are row ids of the profile used at generation. A different
                ' profile in comboBox1 matches no rows, and its cells stay blank.
                For Each l As DataRow In GTT.Select(String.Format("Class={0} AND Series={1} AND Stream={2} AND Day={3} AND Period={4}", k(0), k(1), k(2), d("id"), p("id")))
                    ' Each lesson in the slot adds its title, plus the staff name on a new line
                    ' when there is one.
                    cell &= l("SubjectT") & If(l("StaffT").ToString = "", "", vbCrLf & l("StaffT"))
                Next
                dataGridView1.Rows(n).Cells("d" & d("id")).Value = cell
            Next
        Next
    End Sub

    Sub ComboBox2SelectionChangeCommitted(sender As Object, e As EventArgs)
        ShowClass()
    End Sub

    ''' <summary>Periods of the profile (TT_Profile).</summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        Dim f As New TT_Profile
        ' The current profile is preselected in the dialog, and the grid is redrawn afterwards to
        ' show edited periods.
        LoadCombo(f.comboBox1, "tt_profiles", "name", "id", CInt(comboBox1.SelectedValue), "", "id")
        f.p = CInt(comboBox1.SelectedValue)
        f.ShowDialog(Me.FindForm)
        f.Dispose()
        ShowClass()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Dim f As New Staff_off_days
        ' Off days edited here take effect at the next Generate.
        f.ShowDialog(Me.FindForm)
        f.Dispose()
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        If comboBox1.SelectedValue Is Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' The new GTT replaces the previous one; the class view and the printouts read it from
        ' here on.
        GTT = Generate(CInt(comboBox1.SelectedValue))
        Cursor = Cursors.Default
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Subjects placed: " & gen.SuccessRate & "%")
        ' Lists each subject the generator could not place, with its class name and subject title.
        For Each c As String In gen.unscheduledSubjects.Keys
            Dim k() As String = c.Split("-"c)
            For Each s As NewTimeTable.SubjectInfo In gen.unscheduledSubjects(c)
                sb.AppendLine("Not placed: " & Classname(CInt(k(0)), CInt(k(1)), CInt(k(2))) & " - " & Dlookup("subject_title", "subjects", "id=" & s.SubjectID, False))
            Next
        Next
        textBox1.Text = sb.ToString
        ShowClass()
    End Sub

    Sub Button4Click(sender As Object, e As EventArgs)
        If GTT Is Nothing Then Exit Sub
        Dim p As New PrintTimeTable
        p.ClassList = New List(Of String)
        ' The class printout covers every class in comboBox2, in its display order.
        For Each r As DataRow In CType(comboBox2.DataSource, DataTable).Rows
            p.ClassList.Add(r("k").ToString)
        Next
        p.PrintTable(True)
    End Sub

    Sub Button5Click(sender As Object, e As EventArgs)
        If GTT Is Nothing Then Exit Sub
        Dim p As New PrintTimeTable
        p.Teachers = New List(Of String)
        ' Takes distinct staff numbers, skipping blanks (breaks) and "#" placeholders for subjects
        ' without a teacher.
        For Each r As DataRow In GTT.DefaultView.ToTable(True, "Staff").Rows
            If r(0).ToString <> "" And Not r(0).ToString.StartsWith("#") Then p.Teachers.Add(r(0).ToString)
        Next
        p.PrintTable(True)
    End Sub
End Class
