''' <summary>
''' Shows the current section's subjects as a grid of coloured buttons and opens coverage,
''' subject-list and print dialogs from them. On load it creates four tables if information_schema
''' reports them missing. Then it either sets up the filter checkbox and combo (when VP is True) or
''' hides them, and finally fills the flow panel through LoadSubjects. The checkbox switches the
''' combo between specialties from series and departments from dept.
''' ComboBox1SelectionChangeCommitted passes the chosen id to LoadSubjects, which narrows subjects
''' through subject_offers or dept_subj. VP must be set before the form loads, because the load
''' handler reads it once to choose the layout.
''' </summary>
Public Class Subjects_panel
    ''' <summary>
    ''' Set by the caller before showing the form. False limits the list to subjects the current
    ''' user teaches this academic year and hides the filter controls. The value is also passed on
    ''' to the coverage and print dialogs.
    ''' </summary>
    Public VP As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Me.Height = 700
        Me.Width = 1250
    End Sub

    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Close()
    End Sub

    Public Sub Subjects_panelLoad(ByVal sender As Object, ByVal e As EventArgs)
        BackColor = DBmodule.clor
        DBmodule.FormStyle(Me, "")

        Dim s As String
        ' Each table is looked up in information_schema for the current schema before any CREATE
        ' is sent. Single quotes in db are doubled so a name containing one still forms a valid
        ' literal.
        If DBmodule.Dcount("information_schema.tables", "table_schema = '" & Replace(DBmodule.db, "'", "''") & "' AND table_name = 'dept'", "*", False, True) = 0 Then
            s = "CREATE TABLE IF NOT EXISTS `dept` (" _
                                 & "`id` int(11) NOT NULL AUTO_INCREMENT," _
                                 & "`nm` varchar(255) COLLATE utf8_bin NOT NULL," _
                                 & "`section_id` int(11) NOT NULL," _
                                 & "`shared` tinyint(1) NOT NULL DEFAULT '0'," _
                                 & "`hod` varchar(45) COLLATE utf8_bin DEFAULT NULL," _
                                 & "PRIMARY KEY (`id`)" _
                                 & ") ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
            DB_Structure.DBSQL(s, "", True)
        End If

        If DBmodule.Dcount("information_schema.tables", "table_schema = '" & Replace(DBmodule.db, "'", "''") & "' AND table_name = 'dept_subj'", "*", False, True) = 0 Then
            ' The composite key lets a subject be linked to a given department only once.
            s = "CREATE TABLE IF NOT EXISTS `dept_subj` (" _
                   & "`dept_id` int(11) NOT NULL," _
                   & "`subj_id` int(11) NOT NULL," _
                   & "PRIMARY KEY (`dept_id`,`subj_id`)" _
                   & ") ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
            DB_Structure.DBSQL(s, "", True)
        End If

        If DBmodule.Dcount("information_schema.tables", "table_schema = '" & Replace(DBmodule.db, "'", "''") & "' AND table_name = 'syllabus_coverage'", "*", False, True) = 0 Then
            ' The four-column key allows one row per academic year, seq value, subject and class.
            s = "CREATE TABLE IF NOT EXISTS `syllabus_coverage` (" _
                    & "`ay` int(11) NOT NULL," _
                    & "`seq` int(11) NOT NULL," _
                    & "`subj` int(11) NOT NULL," _
                    & "`cls` int(11) NOT NULL," _
                    & "`tp` decimal(5,2) DEFAULT NULL," _
                    & "`td` decimal(5,2) DEFAULT NULL," _
                    & "`tt` decimal(5,2) DEFAULT NULL," _
                    & "`lp` decimal(5,2) DEFAULT NULL," _
                    & "`ld` decimal(5,2) DEFAULT NULL," _
                    & "`lt` decimal(5,2) DEFAULT NULL," _
                    & "PRIMARY KEY (`ay`,`seq`,`subj`,`cls`)" _
                    & ") ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
            DB_Structure.DBSQL(s, "", True)
        End If

        If DBmodule.Dcount("information_schema.tables", "table_schema = '" & Replace(DBmodule.db, "'", "''") & "' AND table_name = 'syllabus_coverage_plan'", "*", False, True) = 0 Then
            ' This key has no seq column, so the table holds one row per year, subject and class.
            s = "CREATE TABLE IF NOT EXISTS `syllabus_coverage_plan` (" _
                   & "`xay` int(11) NOT NULL," _
                   & "`xsubj` int(11) NOT NULL," _
                   & "`xcls` int(11) NOT NULL," _
                   & "`xtp` decimal(5,2) DEFAULT NULL," _
                   & "`xlp` decimal(5,2) DEFAULT NULL," _
                   & "PRIMARY KEY (`xay`,`xsubj`,`xcls`)" _
                   & ") ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;"
            DB_Structure.DBSQL(s, "", True)
        End If

        ' The stored setting is called with an empty string here and its result sets the checkbox.
        ' This must happen before ComboLoad, which picks the combo's source from the checkbox.
        If Me.VP = True Then
            Me.checkBox1.Checked = DBmodule.SyllabusCoverageBySpecialty("")
            ComboLoad()
        Else
            ' With these controls hidden, LoadSubjects takes its non-VP branch and never reads the
            ' combo.
            Me.checkBox1.Visible = False
            Me.label2.Visible = False
            Me.linkLabel1.Visible = False
            Me.comboBox1.Visible = False
            Me.button2.Visible = False
        End If

        LoadSubjects()
    End Sub

    ''' <summary>
    ''' Fills comboBox1 with either this section's specialties or departments, where departments
    ''' include shared ones plus this section's. Each list gets a leading placeholder entry, and
    ''' index 0 is then selected so that entry shows. Any exception is swallowed, which leaves the
    ''' combo as it was.
    ''' </summary>
    Private Sub ComboLoad()
        Try
            If Me.checkBox1.Checked = True Then
                Me.label2.Text = "Specialty"
                Me.label2.Visible = True
                Me.linkLabel1.Visible = False
                Me.comboBox1.Visible = True
                Me.button3.Visible = False
                DBmodule.LoadCombo(Me.comboBox1, "series", "concat(series_name, ' - ',fullname)", "id", -1, "sections_id=" & DBmodule.sch, "", "<All Specialties>")
            Else
                Me.label2.Text = "Department"
                If Me.VP = True Then
                    Me.label2.Visible = True
                    Me.linkLabel1.Visible = True
                    Me.comboBox1.Visible = True
                    Me.button3.Visible = False
                End If
                DBmodule.LoadCombo(Me.comboBox1, "dept", "nm", "id", -1, "shared = true OR section_id=" & DBmodule.sch, "", "<All Departments>")
            End If
            Me.comboBox1.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A dept of 0 means no filter. Otherwise it is a department id, or a series id when the
    ''' checkbox is ticked.
    ''' </summary>
    Private Sub LoadSubjects(Optional ByVal dept As Integer = 0)
        ' Sixteen background colours are assigned to buttons in order.
        Dim clrs As String = "#E0E4CC,#D6DAC2,#7BB0A6,#64DDBB,#7CEECE,#8F6F40,#6F532A,#523D1F,#A0B58D,#A19C69,#FD5B03,#63393E,#3C3741,#8C7E51,#54573A,#F04903"
        Dim cl As String() = clrs.Split(",")
        Dim i As Integer = 0
        ' Disposing a control removes it from flp.Controls, so index 0 always refers to the next
        ' remaining button until the collection is empty.
        Do While flp.Controls.Count > 0
            flp.Controls(0).Dispose()
        Loop
        flp.Controls.Clear()

        Using cmd As New TalneVel
            Try
                If VP Then
                    If dept > 0 Then

                        Dim sf As String = "SELECT subj_id FROM dept_subj WHERE dept_id=" & CStr(dept)
                        ' In specialty mode the id is a series, so subjects come from this year's
                        ' subject_offers instead of dept_subj.
                        If Me.checkBox1.Checked = True Then
                            sf = "SELECT subjects_id FROM subject_offers WHERE ay_id= " & CStr(DBmodule.CurrentAcadYear) & " AND series_id=" & CStr(dept)
                        End If
                        cmd.SQL = "Select * from  subjects  WHERE (shared = true OR sections_id = " & sch & ") AND id IN (" _
                                    & sf &
                                 ") ORDER BY subject_title;"
                    Else
                        cmd.SQL = "Select * from  subjects  WHERE (shared = true OR sections_id = " & sch & ") ORDER BY subject_title;"
                    End If
                Else
                    ' Non-VP users see only subjects linked to their staff number in
                    ' class_teachers for the current academic year. The quote doubling keeps the
                    ' literal intact.
                    Dim sf As String = "SELECT subjects_id FROM `class_teachers` WHERE acadyears_id=" & CStr(DBmodule.CurrentAcadYear) & " AND staff_tnum='" & Replace(DBmodule.CurrUserNum, "'", "''") & "'"
                    cmd.SQL = "Select * from  subjects  WHERE (shared = true OR sections_id = " & DBmodule.sch & ") AND id IN (" _
                              & sf &
                            ") ORDER BY subject_title;"
                End If

                cmd.InitializeCommand()
                cmd.OpenConnection()
                cmd.DataReader = cmd.Command.ExecuteReader

                If cmd.DataReader.HasRows Then
                    While cmd.DataReader.Read
                        Dim b As New Button
                        flp.Controls.Add(b)
                        b.ContextMenuStrip = contextMenuStrip1
                        b.Text = cmd.DataReader.Item("subject_title").ToString
                        ' The subject id is kept in Tag, where SC and the remove menu item read it
                        ' back.
                        b.Tag = cmd.DataReader.Item("id")
                        b.Font = New Font("Arial", 9)
                        b.Size = New Size(125, 51)
                        b.Margin = New Padding(1)
                        b.FlatStyle = FlatStyle.Flat
                        b.FlatAppearance.BorderSize = 0
                        b.BackColor = System.Drawing.Color.SlateBlue
                        b.BackColor = System.Drawing.ColorTranslator.FromHtml(cl(i))
                        AddHandler b.Click, AddressOf SC

                        ' Wraps the colour index. Buttons 1 to 16 take colours 0 to 15, and button
                        ' 17 starts again at colour 0.
                        If i + 1 > cl.Length - 1 Then
                            i = 0
                        Else
                            i = i + 1
                        End If
                    End While
                End If
                cmd.DataReader.Close()
                cmd.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Subject list")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Opens the coverage dialog modally for the clicked subject, passing its Tag id and caption as
    ''' strings, and disposes it after it closes.
    ''' </summary>
    Private Sub SC(ByVal sender As Object, ByVal e As EventArgs)
        Dim coverage As New SyllabusCoverage
        coverage.VP = Me.VP
        coverage.sj = CStr(sender.tag)
        coverage.st = CStr(sender.text)
        coverage.ShowDialog(Me)
        coverage.Dispose()
    End Sub

    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        contextMenuStrip2.Show(Me.button2, New Point(0, -contextMenuStrip2.Height))
        contextMenuStrip2.Show(button2, New Point(0, -contextMenuStrip2.Height))
    End Sub

    ''' <summary>
    ''' Index 0 is the placeholder, so only a real choice filters the list and enables adding
    ''' subjects. button3 is offered only in department mode. Other handlers call this with Nothing
    ''' arguments to refresh the list for the current choice.
    ''' </summary>
    Public Sub ComboBox1SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Me.comboBox1.SelectedIndex > 0 Then
                If Me.checkBox1.Checked = True Then
                    Me.button3.Visible = False
                Else
                    Me.button3.Visible = True
                End If
                addSubjectToolStripMenuItem.Enabled = True
                LoadSubjects(Me.comboBox1.SelectedValue)
            Else
                Me.button3.Visible = False
                addSubjectToolStripMenuItem.Enabled = False
                LoadSubjects()
            End If
        Catch ex As Exception
            ' On any error only button3 is hidden, and the list and menu state stay as they were.
            Me.button3.Visible = False
        End Try
    End Sub

    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sl As New Subject_List
        sl.dept = Me.comboBox1.SelectedValue
        sl.ShowDialog(Me)
        ' The list is reloaded only when the dialog sets OK.
        If sl.OK = True Then ComboBox1SelectionChangeCommitted(Nothing, Nothing)
        sl.Dispose()
    End Sub

    Public Sub LinkLabel1LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim dp As New Departments
        dp.ShowDialog(Me)
        ' The departments may have changed in the dialog, so the combo is rebuilt and the list
        ' reset to all subjects, matching the placeholder that ComboLoad selects.
        ComboLoad()
        LoadSubjects()
        dp.Dispose()
    End Sub

    Public Sub AddSubjectToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Button3Click(Nothing, Nothing)
    End Sub

    Public Sub RemoveSubjectToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Takes the subject button the menu was opened on out of the chosen department.
        Dim b As Control = contextMenuStrip1.SourceControl
        ' Nothing happens without a source button, with the placeholder selected, or in specialty
        ' mode, since dept_subj links only departments.
        If b Is Nothing OrElse Me.comboBox1.SelectedIndex < 1 OrElse Me.checkBox1.Checked Then Exit Sub
        ' The list refreshes through the selection handler only when the call returns True.
        If AcadRun("DELETE FROM dept_subj WHERE dept_id=@1 AND subj_id=@2", Me.comboBox1.SelectedValue, b.Tag) Then ComboBox1SelectionChangeCommitted(Nothing, Nothing)
    End Sub

    Public Sub CheckBox1Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Saves the new checkbox state as a string, then rebuilds the combo and shows all
        ' subjects, because the old selection belonged to the other list.
        DBmodule.SyllabusCoverageBySpecialty(CStr(Me.checkBox1.Checked))
        ComboLoad()
        LoadSubjects()
    End Sub

    Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sl As New SyllabusCoverageMarks
        sl.ShowDialog(Me)
        sl.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the user pick subjects in Subject_List4Coverage, seeded with the current mode and any
    ''' chosen department. On OK it prints a preview using the same filters.
    ''' </summary>
    Public Sub ToolStripMenuItem1Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sl As New Subject_List4Coverage
        sl.vp = VP
        sl.bySpec = Me.checkBox1.Checked
        If comboBox1.SelectedIndex > 0 Then
            sl.dept = comboBox1.SelectedValue
        End If

        sl.ShowDialog(Me)

        If sl.OK = True Then
            Using pdsyl As New PrintSyllabusCoverage

                ' This instance is created only so its rats and labs values can be copied into the
                ' print object, and it is disposed before printing.
                Dim sp As New SyllabusCoverage

                pdsyl.IsSeq = sl.Seq
                pdsyl.IsAnnual = sl.annual
                pdsyl.rat = sp.rats
                pdsyl.labs = sp.labs
                pdsyl.subjList = sl.SelSubj
                pdsyl.AllSections = sl.AllSections
                pdsyl.GroupByClasses = sl.GroupByClasses
                pdsyl.VP = VP
                pdsyl.preview = True
                If Me.checkBox1.Checked = True Then pdsyl.BySpec = True Else pdsyl.BySpec = False
                ' dept stays unset when the placeholder is selected, so the print covers every
                ' department or specialty.
                If comboBox1.SelectedIndex > 0 Then
                    pdsyl.dept = comboBox1.SelectedValue
                End If

                sp.Dispose()
                pdsyl.PrintStat()
            End Using
        End If
        sl.Dispose()
    End Sub

    Public Sub ToolStripMenuItem2Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sl As New Class_coverage
        sl.ShowDialog(Me)
        sl.Dispose()
    End Sub
End Class
