' Merges one subject offered to a class and series in the current academic year into another, by
' copying or moving its marks, competencies and teacher assignments. When the form loads, both
' dropdowns are filled with the subjects offered to the class and series in cls and ser, so those
' fields must be set before the form is shown. subj_merge checks the two choices and asks for
' confirmation, then builds a list of SQL statements and sends them all in a single DBSQL call. OK
' becomes True and the form closes only when that call succeeds.
Public Partial Class Subject_Merge
    Public OK As Boolean
    ''' <summary>
    ''' cls and ser are the class and series that every query filters on, with CurrentAcadYear as
    ''' the year.
    ''' </summary>
    Public cls, ser As Integer
    Public Sub New()
        OK = False
        ' The InitializeComponent() call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Sub Button2Click(sender As Object, e As EventArgs)
        subj_merge(False)
    End Sub
    Sub MergeSubjectsAndDeleteSouceSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
        If MsgBox("Are you sure you want to delete the source subject after merge?", vbYesNo) = MsgBoxResult.Yes Then
            subj_merge(True)
        End If
    End Sub
    ''' <summary>
    ''' Nothing is written until DBSQL runs. The checks and the confirmation prompt only decide
    ''' whether the statement list gets built at all.
    ''' </summary>
    Sub subj_merge(Optional del As Boolean = False)
        If comboBox1.SelectedIndex < 0 Then
            MsgBox("Please select source table")
            Exit Sub
        End If
        If comboBox2.SelectedIndex < 0 Then
            MsgBox("Please select destination table")
            Exit Sub
        End If
        ' Comparing the two indices works because both dropdowns list the same rows in the same
        ' order. The second one is bound to a copy of the same table.
        If comboBox1.SelectedIndex = comboBox2.SelectedIndex Then
            MsgBox("Source and destination tables cannot be the same")
            Exit Sub
        End If
        Dim s1 As String = "copied"
        If del Then s1 = "moved"
        If MsgBox("All marks in " & comboBox1.Text.ToUpper & " will be " & s1 & " to " & comboBox2.Text.ToUpper & ". Continue?", vbYesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim s As String
        Dim i, src, dest, st, j As Integer

        ' SelectedValue holds the subject id, because ValueMember is set to "id" when the form
        ' loads.
        src = comboBox1.SelectedValue
        dest = comboBox2.SelectedValue
        ' These are the students registered in this class and series for the year. Separate
        ' per-student statements are built from these rows, so a student who is not registered
        ' here is never touched.
        Dim t = getdatatable(String.Format("SELECT students_snum as snum FROM registration WHERE acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}", CurrentAcadYear, cls, ser), "", True, 0)
        Dim scripts As New List(Of String)
        ' When the source is deleted, a registered student with a source row but none for the
        ' destination first gets an empty destination row, so the copy below keeps the marks.
        If del Then scripts.Add(String.Format("INSERT IGNORE INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) SELECT o.subjects_id, acadyears_id, students_snum, o.classes_id, o.coef FROM results R2 INNER JOIN registration ON (acadyears_id=R2.registration_acadyears_id AND students_snum=R2.registration_students_snum) INNER JOIN subject_offers o ON (o.subjects_id={3} AND o.classes_id={1} AND o.series_id={2} AND o.ay_id={0}) WHERE R2.subjects_id={4} AND acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}", CurrentAcadYear, cls, ser, dest, src))
        For st = 0 To t.Rows.Count - 1
            ' For each registered student, fill only the empty destination marks from the source
            ' row. Marks already in the destination are kept. A student with no destination
            ' results row gets one above when the source is deleted, else nothing.
            s = String.Format("UPDATE results R1 JOIN results R2 ON (R2.subjects_id={0} AND R2.registration_acadyears_id={1} AND R2.registration_students_snum='{2}') SET ", src, CurrentAcadYear, t.Rows(st)("snum"))
            ' The three passes cover six sequence marks and three exams. For example, j=1 gives
            ' seq1, seq2 and exam1; j=2 gives seq3, seq4 and exam2; j=3 gives seq5, seq6 and
            ' exam3. The separator comes before every pass except the first.
            For j = 1 To 3
                If j > 1 Then s += ", "
                s += String.Format("R1.seq{0} = COALESCE(R1.seq{0}, R2.seq{0}), R1.seq{1} = COALESCE(R1.seq{1}, R2.seq{1}), R1.exam{2} = COALESCE(R1.exam{2}, R2.exam{2})", 2 * j - 1, 2 * j, j)
            Next
            s += String.Format(" WHERE R1.subjects_id={0} AND R1.registration_acadyears_id={1} AND R1.registration_students_snum='{2}'", dest, CurrentAcadYear, t.Rows(st)("snum"))
            scripts.Add(s)

            ' Competency marks are copied under the destination subject id. Source rows with a
            ' null c_mk are skipped, and a key clash updates the existing row through the ON
            ' DUPLICATE KEY clause.
            s = "INSERT INTO result_competency (c_ay, c_snum, c_subj, c_term, c_order, c_weight, c_mk) "
            s += String.Format("SELECT c_ay, c_snum, {3} as subj, c_term, c_order, c_weight, c_mk FROM result_competency R WHERE R.c_subj={0} AND R.c_ay={1} AND R.c_snum='{2}' AND NOT c_mk IS NULL", src, CurrentAcadYear, t.Rows(st)("snum"), dest)
            s += " ON DUPLICATE KEY UPDATE c_mk = COALESCE(R.c_mk, VALUES(c_mk))"
            scripts.Add(s)
        Next
        ' INSERT IGNORE leaves any destination competency definition that clashes on its key as it
        ' is.
        s = String.Format("INSERT IGNORE INTO competency (ay, cls, ser, subj, term, corder, description, weight) SELECT ay, cls, ser, {4} as subjx, term, corder, description, weight FROM competency C WHERE C.subj={0} AND C.ay={1} AND C.cls={2} AND C.ser={3}", src, CurrentAcadYear, cls, ser, dest)
        scripts.Add(s)
        ' Teacher assignments are copied for each stream of the class and series.
        s = String.Format("INSERT INTO class_teachers (subjects_id, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, staff_tnum) SELECT {4} as subj, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, staff_tnum FROM class_teachers R WHERE R.class_series_classes_id={0} AND R.class_series_series_id={1} AND R.acadyears_id={2} AND R.subjects_id={3} ON DUPLICATE KEY UPDATE staff_tnum = COALESCE(R.staff_tnum, VALUES(staff_tnum))", cls, ser, CurrentAcadYear, src, dest)
        scripts.Add(s)

        ' These deletes are appended after every copy statement in the list. In a move, the source
        ' offer, its competencies, its teachers and each registered student's source rows are then
        ' removed.
        If del Then
            scripts.Add(String.Format("DELETE FROM subject_offers WHERE classes_id={0} AND series_id={1} AND ay_id={2} AND subjects_id={3}", cls, ser, CurrentAcadYear, src))
            scripts.Add(String.Format("DELETE FROM competency WHERE subj={0} AND cls={1} AND ser={2} AND ay={3}", src, cls, ser, CurrentAcadYear))
            scripts.Add(String.Format("DELETE FROM class_teachers WHERE class_series_classes_id={0} AND class_series_series_id={1} AND acadyears_id={2} AND subjects_id={3}", cls, ser, CurrentAcadYear, src))

            For i = 0 To t.Rows.Count - 1
                scripts.Add(String.Format("DELETE FROM results WHERE subjects_id={0} AND registration_acadyears_id={1} AND registration_students_snum='{2}'", src, CurrentAcadYear, t.Rows(i)("snum")))
                scripts.Add(String.Format("DELETE FROM result_competency WHERE c_subj={0} AND c_ay={1} AND c_snum='{2}'", src, CurrentAcadYear, t.Rows(i)("snum")))
            Next
        End If

        ' If DBSQL returns False, OK stays False and the form stays open, so the user can try
        ' again.
        If DBSQL(scripts, "", True) Then
            OK = True
            Close()
        End If
    End Sub
    Sub Subject_MergeLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")

        Dim t As DataTable = getdatatable(String.Format("SELECT id, subject_title as name from subject_offers INNER JOIN subjects ON (subjects_id=id) WHERE classes_id={0} AND series_id={1} AND ay_id={2} ORDER BY LOWER(subject_title)", cls, ser, CurrentAcadYear), "", True, 0)
        comboBox1.DataSource = t
        comboBox1.DisplayMember = "name"
        comboBox1.ValueMember = "id"
        ' An index of -1 leaves both dropdowns empty, so subj_merge's check forces the user to
        ' choose explicitly.
        comboBox1.SelectedIndex = -1

        ' A copy of the table is used because two combo boxes bound to the same DataTable share
        ' one position. Choosing in one would then move the other.
        comboBox2.DataSource = t.Copy
        comboBox2.DisplayMember = "name"
        comboBox2.ValueMember = "id"
        comboBox2.SelectedIndex = -1
    End Sub
    Sub Button3Click(sender As Object, e As EventArgs)
        ' Button3 opens the menu holding the move-and-delete option, placed just below button2.
        contextMenuStrip1.Show(button2, New Point(0, button2.Height))
    End Sub
End Class
