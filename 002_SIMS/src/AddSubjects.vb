''' <summary>
''' Adds a subject to a class and series for the current year (Tag "") or edits its offer
''' (Tag "update"): status, type, coefficient, periods per day and days per week. Compulsory
''' subjects (status 1) give every registered student a results row.
''' </summary>
Public Partial Class AddSubjects
    ''' <summary>
    ''' Enables the competencies button, and only when editing.
    ''' </summary>
    Public competencyBased As Boolean = False
    ''' <summary>
    ''' Set by the caller; when editing, stat, typ, coef, ppd and dpw preset the controls.
    ''' </summary>
    Public cls, ser, strm, subj, stat, typ, ppd, dpw As Integer
    Public coef As Decimal = 1
    Public OK As Boolean = False
    ''' <summary>
    ''' Competency changes queued by SubjectCompetencies; they run with the save.
    ''' </summary>
    Private compTrans As New List(Of String)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly Property Editing As Boolean
        Get
            ' The caller sets Tag to "update" to edit an existing offer; any other value adds one.
            Return CStr(Tag) = "update"
        End Get
    End Property

    Sub AddSubjectsLoad(sender As Object, e As EventArgs)
        FormStyle(Me, "")
        Me.Text = Classname(cls, ser, 0)
        Dim w As String = "(shared = true OR sections_id=@1)"
        ' When adding, subjects already offered to this class, series and year are left out. When
        ' editing, the full list stays so the offered subject can be selected.
        If Not Editing Then w &= " AND id NOT IN (SELECT subjects_id FROM subject_offers WHERE classes_id=@2 AND series_id=@3 AND ay_id=@4)"
        ' sch fills @1, so the list holds shared subjects plus those of this section.
        Fill(comboBox1, AcadTable("SELECT id, subject_title FROM subjects WHERE " & w & " ORDER BY LOWER(subject_title)", sch, cls, ser, CurrentAcadYear), "subject_title")
        Fill(comboBox2, AcadTable("SELECT id, status_" & lng & " FROM subject_status ORDER BY id"), "status_" & lng)
        Fill(comboBox3, AcadTable("SELECT id, type_" & lng & " FROM subject_type ORDER BY storder"), "type_" & lng)
        button3.Enabled = Editing
        button4.Enabled = Editing And competencyBased
        If Editing Then
            comboBox1.SelectedValue = subj
            comboBox1.Enabled = False
            comboBox2.SelectedValue = stat
            comboBox3.SelectedValue = typ
            numericUpDown1.Value = coef
            numericUpDown2.Value = ppd
            numericUpDown3.Value = dpw
        Else
            ' A new offer starts with coefficient 1 when sec_school is set, otherwise 20.
            numericUpDown1.Value = If(sec_school, 1, 20)
            numericUpDown2.Value = 1
            numericUpDown3.Value = 1
        End If
    End Sub

    Private Sub Fill(c As ComboBox, dt As DataTable, display As String)
        c.DataSource = dt
        c.DisplayMember = display
        c.ValueMember = "id"
        ' An empty table leaves nothing selected, which Button1Click's Nothing check then stops.
        c.SelectedIndex = If(dt.Rows.Count > 0, 0, -1)
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If comboBox1.SelectedValue Is Nothing Or comboBox2.SelectedValue Is Nothing Or comboBox3.SelectedValue Is Nothing Then
            MsgBox("Select the subject, its status and its type", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' @1 subject, @2 class, @3 series, @4 year, @5 coef, @6 status, @7 type, @8 ppd, @9 dpw
        Dim q As String
        If Editing Then
            ' Editing also copies the new coefficient into the results rows of this subject for
            ' students registered in this class and series this year.
            q = "UPDATE subject_offers SET subject_status_id=@6, coef=@5, subject_type_id=@7, ppd=@8, dpw=@9 WHERE subjects_id=@1 AND classes_id=@2 AND series_id=@3 AND ay_id=@4;" &
                "UPDATE results INNER JOIN registration ON (registration_acadyears_id=acadyears_id AND registration_students_snum=students_snum) SET coef=@5 WHERE subjects_id=@1 AND acadyears_id=@4 AND class_series_classes_id=@2 AND class_series_series_id=@3;"
        Else
            ' The first statement copies the OfferTestCols values from an existing offer of the
            ' same class, series and year. When no such offer exists, its SELECT yields no row,
            ' and only the INSERT IGNORE adds the offer, without those columns.
            q = "INSERT INTO subject_offers (subjects_id, classes_id, series_id, ay_id, subject_status_id, coef, subject_type_id, ppd, dpw, " & OfferTestCols & ") " &
                "SELECT @1, @2, @3, @4, @6, @5, @7, @8, @9, " & OfferTestCols & " FROM subject_offers WHERE classes_id=@2 AND series_id=@3 AND ay_id=@4 LIMIT 1;" &
                "INSERT IGNORE INTO subject_offers (subjects_id, classes_id, series_id, ay_id, subject_status_id, coef, subject_type_id, ppd, dpw) VALUES (@1, @2, @3, @4, @6, @5, @7, @8, @9);"
        End If
        ' Status 1 appends InsertResultsSql, so registered students get their results rows in the
        ' same run.
        If CInt(comboBox2.SelectedValue) = 1 Then q &= InsertResultsSql
        For Each t As String In compTrans
            ' Each queued competency statement is made to end in exactly one semicolon, so they
            ' join the batch cleanly.
            q &= t.TrimEnd(";"c) & ";"
        Next
        ' The order of the values fixes @1 to @9 as listed above; every statement in the batch
        ' shares them, and all run in one AcadRun call.
        If AcadRun(q, comboBox1.SelectedValue, cls, ser, CurrentAcadYear, numericUpDown1.Value, comboBox2.SelectedValue, comboBox3.SelectedValue, CInt(numericUpDown2.Value), CInt(numericUpDown3.Value)) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>Sub-subjects of this subject in this class (saved by Sub_Subjects itself).</summary>
    Sub Button3Click(sender As Object, e As EventArgs)
        ' Sub_Subjects saves its own changes, so they remain even if this form is then cancelled.
        Dim f As New Sub_Subjects
        f.cls = cls
        f.ser = ser
        f.subj = subj
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    ''' <summary>Competencies of this subject; the changes are saved with the subject.</summary>
    Sub Button4Click(sender As Object, e As EventArgs)
        Dim f As New SubjectCompetencies
        f.cls = cls
        f.ser = ser
        f.subj = subj
        ' CompDT gets this year's competency rows of the subject.
        f.CompDT = AcadTable("SELECT term, corder, weight, description FROM competency WHERE ay=@1 AND cls=@2 AND ser=@3 AND subj=@4", CurrentAcadYear, cls, ser, subj)
        ' Trans refers to the same list as compTrans, so statements queued there run only when
        ' this form saves; cancelling drops them.
        f.Trans = compTrans
        f.ShowDialog(Me)
        f.Dispose()
    End Sub
End Class
