''' <summary>
''' Lets a user assign a subject to a teacher for one class, series and stream in an academic year
''' by inserting a class_teachers row. On load the teacher's staff record decides whether the
''' section list shows every section or only the current one. Picking a section reloads the class
''' list, and picking a class refills the subject list with subjects offered there that have no
''' teacher yet for that stream and year. The add button is enabled only while all three lists have
''' a selection, and it fills the Ins template from the chosen values before running it.
''' </summary>
Public Class AddTeacherSubject
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	
	#Region " Variables & Constants "
	''' <summary>
	''' Staff number of the teacher; single quotes are doubled wherever it goes into SQL.
	''' </summary>
	Public teacher As String
	Public acadyear As Integer
	''' <summary>
	''' Set on load from the staff record's pwr column; when true the section list is not limited to
	''' the current section.
	''' </summary>
	Public WIA As Boolean=False
	Public p(4) As Integer
	
	#End Region

	
	#Region " Methods & Functions "
	Sub AddTeacherSubjectLoad(sender As Object, e As EventArgs)
		Me.BackColor = DBmodule.clor
		DBmodule.FormStyle(Me,"")
		Try
            WIA = DBmodule.Dlookup("pwr", "staff", "tnum = '" & Replace(teacher, "'", "''") & "'", False)
            If WIA Then
                DBmodule.LoadCombo(comboBox3, "sections", "identifier", "id", DBmodule.sch, "", "", "")
            Else
                DBmodule.LoadCombo(comboBox3, "sections", "identifier", "id", DBmodule.sch, "id = " & DBmodule.sch, "", "")
            End If
            DBmodule.LoadRegClx(ComboBox1, 0)
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub
	
	Private Function BuildSql(dummy As String) As String
        Dim v As Integer
        ' The class combo's value is used as a row index into DBmodule.clx, whose columns 2, 3 and
        ' 4 hold the class, series and stream ids.
        v = ComboBox1.SelectedValue
        dummy = Replace(dummy, "@7", DBmodule.sch)
        dummy = Replace(dummy, "@6", Replace(teacher, "'", "''"))
        ' Say ComboBox1 has value 3 and clx row 3 holds class 5, series 2 and stream 1, with
        ' acadyear 7, subject 12 and teacher T01; Ins then becomes VALUES (12, 7, 1, 2, 5, 'T01').
        dummy = Replace(dummy, "@5", DBmodule.clx.Rows(v)(2))
        dummy = Replace(dummy, "@4", DBmodule.clx.Rows(v)(3))
        dummy = Replace(dummy, "@3", DBmodule.clx.Rows(v)(4))
        dummy = Replace(dummy, "@2", acadyear)
        dummy = Replace(dummy, "@1", ComboBox2.SelectedValue)
        dummy = Replace(dummy, "<condition>", cond)
        Return dummy
	End Function
	
	Dim Ins As String = "INSERT INTO class_teachers(subjects_id, acadyears_id, class_series_streams_id, class_series_series_id, class_series_classes_id, staff_tnum) VALUES (@1, @2, @3, @4, @5, '@6');"
	Dim cond As String = "subjects_id=@1 AND acadyears_id=@2 AND class_series_streams_id=@3 AND class_series_series_id=@4 AND class_series_classes_id=@5"
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub Button1Click(sender As Object, e As EventArgs)
        If DBmodule.RunQuery(BuildSql(Ins), False, False) Then
			DBmodule.XMessagebox("Subject added successfully.", 2, Nothing)
			Me.Close	
		Else
			MsgBox("Insertion failed. Subject could not be added", MsgBoxStyle.Critical)
		End If
	End Sub

	Private Sub FilterSubjects()
        Try
            Dim i As Integer
            i = ComboBox1.SelectedValue

            Dim s AS String
            s = ""
' The LEFT JOIN to class_teachers with the IS NULL filter keeps only subjects offered for this
' class and series in the year that have no teacher yet for this stream and year.
s += string.format("SELECT id, subject_title FROM subjects INNER JOIN subject_offers ON (id=subject_offers.subjects_id AND ay_id={0}) LEFT JOIN class_teachers ",acadyear)
s += string.format(" ON (subject_offers.subjects_id=class_teachers.subjects_id AND classes_id=class_series_classes_id  AND series_id=class_series_series_id AND class_series_streams_id={0} AND acadyears_id={1})",DBmodule.clx.Rows(i)(4),acadyear)
s += string.format(" WHERE classes_id={0} AND series_id={1} AND class_teachers.subjects_id IS NULL",DBmodule.clx.Rows(i)(2),DBmodule.clx.Rows(i)(3),DBmodule.CurrentAcadYear)
' Sub-subjects get the same filter; the UNION takes its column names from the first SELECT, giving
' id and subject_title for the binding below, and the ORDER BY sorts the merged list.
s += " UNION "
s += string.format(" SELECT ssid, ssname FROM sub_subject_offers LEFT JOIN class_teachers ON (ssid=class_teachers.subjects_id AND cls=class_series_classes_id  AND ser=class_series_series_id AND class_series_streams_id={0} AND acadyears_id={1})",DBmodule.clx.Rows(i)(4),acadyear)
s += string.format(" WHERE cls={0} AND ser={1} AND class_teachers.subjects_id IS NULL ORDER BY LOWER(subject_title)",DBmodule.clx.Rows(i)(2),DBmodule.clx.Rows(i)(3))

            Dim dt As DataTable = DBmodule.getdatatable(s, "", True, 0)

            With ComboBox2
                ' Clearing the source and members before rebinding keeps old member names from
                ' being checked against the new table.
                .DataSource = Nothing
                .DisplayMember = String.Empty
                .ValueMember = String.Empty

                .DataSource = dt
                .DisplayMember = "subject_title"
                .ValueMember = "id"
                ' No subject is preselected, so Chkvals keeps the add button disabled until the
                ' user chooses one.
                .SelectedIndex = -1
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error filtering subjects")
        End Try
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on user picks, so a section change that reloads this
    ''' list in code refilters (or clears) the subjects itself.
    ''' </summary>
    Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        FilterSubjects()
    End Sub

    Sub ComboBox3SelectionChangeCommitted(sender As Object, e As EventArgs)

        DBmodule.LoadRegClx(ComboBox1, comboBox3.SelectedValue)
        If ComboBox1.SelectedIndex > -1 Then
            FilterSubjects()
        Else
            ' If reloading leaves no class selected, the subject list from the previous class is
            ' dropped.
            ComboBox2.DataSource = Nothing
        End If

    End Sub

    Sub Chkvals()
        Try
            ' Any exception while reading the combos falls to the catch, which also disables the
            ' button.
            If ComboBox1.SelectedIndex > -1 And ComboBox2.SelectedIndex > -1 And comboBox3.SelectedIndex > -1 Then
                Button1.Enabled = True
            Else
                Button1.Enabled = False
            End If
        Catch ex As Exception
            Button1.Enabled = False
        End Try

    End Sub

#End Region

#Region " Event Procedures "
    ''' <summary>
    ''' Each of the three index-change handlers re-runs Chkvals so the add button follows the
    ''' current selections.
    ''' </summary>
    Sub ComboBox3SelectedIndexChanged(sender As Object, e As EventArgs)
        Chkvals()
    End Sub

    Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        Chkvals()
    End Sub

    Sub ComboBox2SelectedIndexChanged(sender As Object, e As EventArgs)
        Chkvals()
    End Sub
#End Region
End Class
