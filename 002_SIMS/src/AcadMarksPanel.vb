Imports OfficeOpenXml

Public Partial Class AcadMarksPanel
    Inherits UserControl

    Dim mf As MainForm
    Dim cls, ser, strm, subj As Integer
    Dim cname, sname As String
    Dim coef As Single
    Dim exampercents As String = ""
    Dim passed1, passed2, passed3, enrolement, abs1, abs2, abs3 As Long
    Dim CompetencyBased As Boolean = False
    Dim cbDT As DataTable

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub LoadMarks(ByVal cccls As Integer, ByVal ccser As Integer, ByVal ccstrm As Integer, ByVal ccname As String, ByVal ssubj As Integer, ByVal ssname As String, ByVal sscoef As Single, ByVal subjType as String, ByVal comp_based As Boolean)

        If lng = "en" Then
            label29.Text = "Class:" & vbCrLf & "Subject:"
            label32.Text = "Status:" & vbCrLf & "Coef:"
            label33.Text = "Enrolement:" & vbCrLf & "Sat:"
            label80.Text = "Passed:" & vbCrLf & "Failed:"
            label44.Text = "Teacher"
        Else
            label29.Text = "Classe:" & vbCrLf & "Matière:"
            label32.Text = "Statut:" & vbCrLf & "Coef:"
            label33.Text = "Effectif:" & vbCrLf & "Ecrit:"
            label80.Text = "Passé:" & vbCrLf & "Echoué:"
            label44.Text = "Enseignant"
        End If

        cls = cccls
        ser = ccser
        strm = ccstrm
        subj = ssubj
        cname = ccname
        sname = ssname
        coef = sscoef
        CompetencyBased = comp_based
        label30.Text = cname & vbcrlf & sname
        label31.Text = subjType & vbcrlf & coef
        AdminLoadMarks()
        _ShowTN()
    End Sub
    Public Sub LoadcbaMarks()

    End Sub
    Public Sub _ShowTN()
        Dim tn As String = Teacher(subj, cls, ser, strm)
        If tn = "" Then linkLabel45.Text = "[Not Set]" Else linkLabel45.Text = tn
        If String.Compare(AccessLevel, "Admin") = 0 Or String.Compare(AccessLevel, "AAdmin") = 0 Or String.Compare(AccessLevel, "Power") = 0 Then linkLabel45.Enabled = True _
        Else linkLabel45.Enabled = False

    End Sub
    Public Sub AcadMarksPanelLoad(ByVal sender As Object, ByVal e As EventArgs)
        mf = Me.FindForm()
    End Sub
    Public Sub AddStudent()

        If mf.savePending And SecurityVal(42) Then
            If MsgBox("Changes made to the marks have not been saved. Do you wish to save changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Me.SaveMarks() Else mf.savePending = False
        End If

        Dim frm As New AddStudent
        frm.classID = cls
        frm.series = ser
        frm.streams = strm
        frm.subjectID = subj
        frm.coef = coef
        frm.ayear = CurrentAcadYear
        frm.ShowDialog(Me)
        If frm.OK Then
            AdminLoadMarks()
        End If

        frm.Dispose()
    End Sub
    Public Sub AddStudentToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        AddStudent()

    End Sub
    Public Sub SaveMarks()
        Dim updates As String = "UPDATE results SET "
        Dim subj_stud As String = " WHERE subjects_id = " & subj & " AND registration_acadyears_id = " & CurrentAcadYear & _
                                  " AND registration_students_snum = '"
        Dim nbre As Integer = 0
        Dim defblank As Boolean = False
        If DBmodule.ConfirmBlankEntries("") Then
            'Check if any marks left blank then confim at save...absences

            Dim Cnt As Integer = 0
            Dim num_cols As New List(Of Integer)
            For i = 0 To MS2.Columns.Count - 1
                With MS2.Columns(i)
                    If .Visible = True And .ReadOnly = False Then
                        num_cols.Add(i)
                    End If
                End With
            Next
            For i = 0 To MS2.Rows.Count - 1
                For j = 0 To num_cols.Count - 1
                    If MS2.Rows(i).Cells(num_cols(j)).Value Is DBNull.Value Or MS2.Rows(i).Cells(num_cols(j)).Value Is Nothing Then
                        Cnt += 1
                    ElseIf Trim(MS2.Rows(i).Cells(num_cols(j)).Value.ToString) = "" Then
                        Cnt += 1
                    End If
                Next
            Next

            If Cnt > 0 Then
                Dim cm As New ConfirmBlankMarks
                cm.Label1.Text = Cnt & " Absence(s) found." & vbCrLf & "Do you confirm the absences are JUSTIFIED?"
                cm.ShowDialog(Me)
                If cm.Cancel Then
                    MsgBox("Data NOT saved.", MsgBoxStyle.Critical)
                    mf.savePending = False
                    Exit Sub
                End If
                If cm.OK Then

                Else
                    defblank = True
                End If
            End If
        End If
        Dim success As Boolean = False
        If CompetencyBased Or DynamicExams Then
            ' These grids are stored cell by cell, as when typing with AutoSave on.
            For i = 0 To MS2.Rows.Count - 1
                For j = 2 To MS2.Columns.Count - 2
                    If MS2.Columns(j).Visible And Not MS2.Columns(j).ReadOnly Then
                        Dim v As String = If(MS2.Rows(i).Cells(j).Value Is Nothing, "", MS2.Rows(i).Cells(j).Value.ToString.Trim)
                        Dim mk As Decimal
                        If v = "" And defblank Then MS2.Rows(i).Cells(j).Value = 0
                        If v = "" OrElse (Decimal.TryParse(v, mk) AndAlso mk >= 0 AndAlso mk <= 20) Then SaveSilent(i, j - 1)
                    End If
                Next
            Next
            mf.savePending = False
            AdminLoadMarks()
            Exit Sub
        End If

        Using lnb As New TalneVel
            Try
                lnb.InitializeTransaction()
                For i = 0 To MS2.Rows.Count - 1
                    If DynamicExams Then
                        With MS2.Rows(i)
                            mf.savePending = False
                        End With
                    Else
                        Dim updatestmnt As String = ""
                        Dim gridCol As String 'grid column name
                        Dim exasnR As String 'database column name
                        For k = 1 To 9
                            gridCol = "as" & k
                            exasnR = "seq" & k
                            If k > 6 Then
                                gridCol = "exam" & CurrentTerm
                                exasnR = "exam" & CurrentTerm
                            End If
                            If MS2.Columns(gridCol).Visible = True And MS2.Columns(gridCol).ReadOnly = False Then
                                Dim markValue As Decimal
                                Dim cbal As String = "NULL"
                                If defblank Then cbal = "0"
                                If MS2.Rows(i).Cells(gridCol).Value Is DBNull.Value Or MS2.Rows(i).Cells(gridCol).Value Is Nothing OrElse Trim(MS2.Rows(i).Cells(gridCol).Value.ToString) = "" Then

                                ElseIf Decimal.TryParse(MS2.Rows(i).Cells(gridCol).Value, markValue) AndAlso (0 <= markValue And 20 >= markValue) Then ' lets check and validate the info entered
                                    cbal = MarkLiteral(MS2.Rows(i).Cells(gridCol).Value.ToString)
                                Else
                                    Continue For ' an invalid mark keeps the stored one
                                End If 'end if is numeric
                                If updatestmnt.Length > 0 Then updatestmnt &= ","
                                updatestmnt &= exasnR & "=" & cbal
                            End If ' if column is visible data is available to be imported
                        Next
                        If updatestmnt <> "" Then lnb.ExecuteTransaction(updates & updatestmnt & subj_stud & MS2.Rows(i).Cells("asid").Value & "';")

                    End If
                Next
                lnb.CommitTransaction()
                success = True
            Catch ex As Exception
                lnb.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error Saving Marks")
            End Try
        End Using

        If success Then
            mf.savePending = False
            AdminLoadMarks()
            nbre = MS2.Rows.Count
            If lng = "en" Then
                XMsgBox("Data updated successfully" & vbCrLf & nbre & " Record(s) Affected.", 3, "")
            Else
                XMsgBox("Les données ont mis à jour avec succès " & vbCrLf & nbre & " enregistrement(s) Affecté.", 3, "")
            End If
        End If
    End Sub
    Public Sub AdminLoadMarks()
        ' A cell left in edit is ended here with no save: ended by the refill, its handler would save a shifted cell.
        RemoveHandler MS2.CellEndEdit, AddressOf MS2CellEndEdit
        MS2.CurrentCell = Nothing
        AddHandler MS2.CellEndEdit, AddressOf MS2CellEndEdit

        If lng = "en" Then
            MS2.Columns(0).HeaderText = "Reg. No."
            MS2.Columns(1).HeaderText = "Student Name"
        Else
            MS2.Columns(0).HeaderText = "Matricule"
            MS2.Columns(1).HeaderText = "Nom et prénom"
        End If
        Dim compScoresQ As String = ""
        Dim compScoresQHolder As String = ", null as col0"
        Dim tcls As Integer = cls
        Dim tser As Integer = ser
        Dim tstrm As Integer = strm
        Dim sub1 As Integer = subj

        addCompetencyToolStripMenuItem.Visible = CompetencyBased
        With MS2
            While .Columns.Count > 2
                .Columns.RemoveAt(2)
            End While
            If CompetencyBased Then
                ' Add a column for each competency
                Dim qry As String = "SELECT corder, description, weight FROM competency WHERE cls={0} AND ser={1} AND subj={2} AND term={3} AND ay={4}"
                qry = String.Format(qry, cls, ser, subj, CurrentTerm, CurrentAcadYear)
                cbDT = getdatatable(qry, "", True, 0)
                Dim liar = "", liard = ""
                For i = 0 To cbDT.Rows.Count - 1
                    Dim newcol As New DataGridViewTextBoxColumn
                    newcol.HeaderText = "Comp. [" & cbDT.Rows(i)(0) & "]" & vbCrLf & "/20"
                    newcol.Tag = cbDT.Rows(i)(0) & ":" & cbDT.Rows(i)(2).ToString
                    newcol.MaxInputLength = 5
                    newcol.Resizable = DataGridViewTriState.False
                    newcol.SortMode = DataGridViewColumnSortMode.NotSortable
                    newcol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    newcol.DefaultCellStyle.Padding = New Padding(2, 0, 5, 0)
                    newcol.ToolTipText = cbDT.Rows(i)(1)
                    newcol.DefaultCellStyle.Font = New Font("Arial", 13, FontStyle.Bold)
                    .Columns.Add(newcol)
                    compScoresQ &= ", SUM(IF(c_order=" & cbDT.Rows(i)(0) & ", c_mk, NULL)) as col" & i
                    If i > 0 Then
                        liar &= " + "
                        liard &= " + "
                    End If
                    liar &= "IF(col" & i & " IS NULL, 0, col" & i & "*" & cbDT.Rows(i)(2) & ")"
                    liard &= "IF(col" & i & " IS NULL, 0, " & cbDT.Rows(i)(2) & ")"
                Next
                compScoresQ &= ", ROUND(SUM(c_mk*c_weight)/SUM(IF(c_mk IS NULL, 0, c_weight)), 2) as col" & cbDT.Rows.Count
                If cbDT.Rows.Count > 0 Then
                    compScoresQHolder = ", ROUND((" & liar & ")/(" & liard & "), 2) as col" & cbDT.Rows.Count
                End If

                ' Add 1 column for term average
                For ii = 0 To 0
                    Dim avgcol As New DataGridViewTextBoxColumn
                    avgcol.HeaderText = "Average" & vbCrLf & "/20"
                    If lng = "fr" Then
                        avgcol.HeaderText = "Moyenne" & vbCrLf & "/20"
                    End If
                    avgcol.MaxInputLength = 5
                    avgcol.ReadOnly = True
                    avgcol.Resizable = DataGridViewTriState.False
                    avgcol.SortMode = DataGridViewColumnSortMode.NotSortable
                    avgcol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    avgcol.DefaultCellStyle.Padding = New Padding(2, 0, 5, 0)
                    .Columns.Add(avgcol)
                Next

            Else
                panel1.Visible = False
                If DynamicExams Then
                    Dim T1 As New DataTable
                    Dim qry As String = "SELECT test.id as tid, t_name, t_coef FROM subject_test INNER JOIN test ON (st_test=test.id) WHERE st_cls={0} AND st_ser={1} AND st_subj={2} AND t_exam={3}"
                    qry = String.Format(qry, tcls, tser, sub1, CurrentSeq)
                    qry = String.Format("SELECT id, t_name, t_coef FROM test WHERE t_exam = {0} ORDER BY id", CurrentSeq)
                    LoadDatatable2(T1, qry)
                    Dim liar = "", liard = ""
                    For i = 0 To T1.Rows.Count - 1
                        Dim newcol As New DataGridViewTextBoxColumn
                        newcol.HeaderText = T1.Rows(i)(1) & vbCrLf & "/20"
                        newcol.Tag = T1.Rows(i)(0) & ":" & T1.Rows(i)(2).ToString
                        newcol.MaxInputLength = 5
                        newcol.Resizable = DataGridViewTriState.False
                        newcol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        newcol.DefaultCellStyle.Padding = New Padding(2, 0, 5, 0)
                        newcol.DefaultCellStyle.Font = New Font("Arial", 13, FontStyle.Bold)
                        .Columns.Add(newcol)
                        compScoresQ &= ", SUM(IF(r_test=" & T1.Rows(i)(0) & ", r_mark, NULL)) as col" & i
                        If i > 0 Then
                            liar &= " + "
                            liard &= " + "
                        End If
                        liar &= "IF(col" & i & " IS NULL, 0, col" & i & "*" & T1.Rows(i)(2) & ")"
                        liard &= "IF(col" & i & " IS NULL, 0, " & T1.Rows(i)(2) & ")"

                    Next
                    If T1.Rows.Count > 0 Then
                        compScoresQHolder = ", ROUND((" & liar & ")/(" & liard & "), 2) as col" & T1.Rows.Count
                    End If

                    ' Add 1 column for sequence averages

                    For ii = 0 To 0
                        Dim avgcol As New DataGridViewTextBoxColumn
                        avgcol.HeaderText = "Average" & vbCrLf & "/20"
                        avgcol.MaxInputLength = 5
                        avgcol.ReadOnly = True
                        avgcol.Resizable = DataGridViewTriState.False
                        avgcol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        avgcol.DefaultCellStyle.Padding = New Padding(2, 0, 5, 0)
                        .Columns.Add(avgcol)
                    Next
                Else
                    For ii = 0 To 12
                        Dim col2 As New DataGridViewTextBoxColumn
                        col2.MaxInputLength = 5
                        col2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        col2.DefaultCellStyle.Padding = New Padding(2, 0, 5, 0)
                        col2.Resizable = DataGridViewTriState.False
                        Select Case ii
                            Case 0, 1, 2, 3, 8, 11
                            Case Else
                                col2.Visible = False
                        End Select
                        .Columns.Add(col2)
                    Next
                    .Columns(0).Name = "asid"
                    .Columns(1).Name = "asname"
                    .Columns(2).Name = "as1"
                    .Columns(3).Name = "as2"
                    .Columns(4).Name = "as3"
                    .Columns(5).Name = "as4"
                    .Columns(6).Name = "as5"
                    .Columns(7).Name = "as6"
                    .Columns(8).Name = "exam1"
                    .Columns(9).Name = "exam2"
                    .Columns(10).Name = "exam3"
                End If
            End If
        End With

        If String.Compare(AccessLevel, "Admin") = 0 Or String.Compare(AccessLevel, "AAdmin") = 0 Or String.Compare(AccessLevel, "Power") = 0 Then
            addStudentToolStripMenuItem.Enabled = SecurityVal(40)
            deleteStudentToolStripMenuItem.Enabled = SecurityVal(41)
            printSheetToolStripMenuItem.Enabled = SecurityVal(43)
            printSubjectClassListToolStripMenuItem.Visible = SecurityVal(43)
        Else
            addStudentToolStripMenuItem.Enabled = False
            deleteStudentToolStripMenuItem.Enabled = False
            printSheetToolStripMenuItem.Enabled = False
            printSubjectClassListToolStripMenuItem.Visible = False
        End If

        contextMenuStrip4.Enabled = True
        If CompetencyBased Then
            Dim qry As String = "SELECT c_snum {0} FROM result_competency WHERE c_ay={1} AND c_term={2} AND c_subj={3} GROUP BY c_snum"
            qry = String.Format(qry, compScoresQ, CurrentAcadYear, CurrentTerm, sub1)
            Dim cbTable As DataTable = getdatatable(qry, "", True, 0)

            Dim sql As String = "SELECT snum, sname FROM students INNER JOIN registration ON (students.snum = registration.students_snum) INNER JOIN results ON (registration.students_snum = results.registration_students_snum AND registration.acadyears_id = results.registration_acadyears_id) WHERE"
            sql &= " del=0 AND registration_acadyears_id = " & CurrentAcadYear &
                   " AND subjects_id = " & sub1 & _
                   " AND class_series_classes_id=" & tcls & _
                   " AND class_series_series_id=" & tser & _
                   " AND class_series_streams_id=" & tstrm
            sql &= " ORDER BY LOWER(sname)"

            MS2.Rows.Clear()
            Using lnb As New TalneVel(60)
                Try
                    lnb.SQL = sql

                    sql = "SELECT snum, sname " & compScoresQ & " FROM students INNER JOIN registration ON (students.snum = registration.students_snum) INNER JOIN results ON (registration.students_snum = results.registration_students_snum AND registration.acadyears_id = results.registration_acadyears_id) LEFT JOIN result_competency ON (results.registration_students_snum = result_competency.c_snum AND results.registration_acadyears_id = result_competency.c_ay AND results.subjects_id = result_competency.c_subj AND result_competency.c_term = {0}) WHERE"
                    sql &= " registration_acadyears_id = " & CurrentAcadYear &
                           " AND subjects_id = " & sub1 & _
                           " AND class_series_classes_id=" & tcls & _
                           " AND class_series_series_id=" & tser & _
                           " AND class_series_streams_id=" & tstrm
                    sql &= " GROUP BY snum ORDER BY LOWER(sname)"
                    sql = String.Format(sql, CurrentTerm)

                    addStudentToolStripMenuItem.Tag = "SELECT *" & compScoresQHolder & " FROM (" & sql & ") X WHERE snum='{0}'"
                    lnb.InitializeCommand()
                    lnb.OpenConnection()
                    lnb.DataReader = lnb.Command.ExecuteReader
                    If lnb.DataReader.HasRows Then
                        Dim i As Integer = 0
                        While lnb.DataReader.Read

                            MS2.Rows.Add()
                            MS2.Rows(i).Height = 30
                            MS2.Rows(i).ContextMenuStrip = contextMenuStrip4
                            MS2.Rows(i).Cells(0).Value = lnb.DataReader("snum").ToString
                            MS2.Rows(i).Cells(1).Value = lnb.DataReader("sname").ToString

                            cbTable.DefaultView.RowFilter = String.Format("c_snum='{0}'", lnb.DataReader("snum").ToString)
                            If cbTable.DefaultView.Count > 0 Then
                                For jj = 0 To MS2.Columns.Count - 3
                                    MS2.Rows(i).Cells(jj + 2).Value = cbTable.DefaultView(0)("col" & jj)
                                    If (cbTable.DefaultView(0)("col" & jj) Is DBNull.Value OrElse cbTable.DefaultView(0)("col" & jj) < _pm) Then
                                        MS2.Rows(i).Cells(jj + 2).Style.ForeColor = Color.Red
                                    Else
                                        MS2.Rows(i).Cells(jj + 2).Style.ForeColor = Color.Green
                                    End If
                                    MS2.Rows(i).Cells(jj + 2).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                                Next
                            End If

                            i += 1
                        End While
                        enrolement = i
                        mf.sm1.Visible = SecurityVal(42)
                        mf.sm3.Visible = SecurityVal(43)
                        mf.sm5.Visible = SecurityVal(42)
                    Else
                        enrolement = 0
                        mf.sm1.Visible = False
                        mf.sm3.Visible = False
                        mf.sm5.Visible = False
                    End If
                    lnb.DataReader.Close()
                    lnb.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error reading Dynamic Marks")
                End Try
            End Using
            CalculateSubjectStatistics()
            Exit Sub
        ElseIf DynamicExams Then
            MS2.Rows.Clear()
            Using lnb As New TalneVel
                Try
                    Dim baseSQL As String = "SELECT snum, sname " & compScoresQ & " FROM registration INNER JOIN results ON (students_snum=registration_students_snum AND acadyears_id=registration_acadyears_id) INNER JOIN students ON (snum=registration_students_snum) LEFT JOIN exam_result ON (registration_acadyears_id=r_year AND registration_students_snum=r_snum AND subjects_id=r_subj)"
                    baseSQL &= " WHERE del=0 AND registration_acadyears_id = " & CurrentAcadYear &
                          " AND subjects_id = " & sub1 & _
                          " AND class_series_classes_id=" & tcls & _
                          " AND class_series_series_id=" & tser & _
                          " AND class_series_streams_id=" & tstrm
                    baseSQL &= " GROUP BY registration_acadyears_id, subjects_id, registration_students_snum ORDER BY LOWER(sname)"
                    lnb.SQL = "SELECT *" & compScoresQHolder & " FROM (" & baseSQL & ") X"

                    addStudentToolStripMenuItem.Tag = "SELECT *" & compScoresQHolder & " FROM (" & baseSQL & ") X WHERE snum='{0}'"
                    lnb.InitializeCommand()
                    lnb.OpenConnection()
                    lnb.DataReader = lnb.Command.ExecuteReader
                    If lnb.DataReader.HasRows Then
                        Dim i As Integer = 0
                        While lnb.DataReader.Read
                            MS2.Rows.Add()
                            MS2.Rows(i).ContextMenuStrip = contextMenuStrip4
                            MS2.Rows(i).Height = 30
                            MS2.Rows(i).Cells(0).Value = lnb.DataReader("snum").ToString
                            MS2.Rows(i).Cells(1).Value = lnb.DataReader("sname").ToString

                            For ik = 0 To MS2.Columns.Count - 3

                                MS2.Rows(i).Cells(ik + 2).Value = lnb.DataReader("col" & ik)
                                If (lnb.DataReader("col" & ik) Is DBNull.Value OrElse lnb.DataReader("col" & ik) < _pm) Then
                                    MS2.Rows(i).Cells(ik + 2).Style.ForeColor = Color.Red
                                Else
                                    MS2.Rows(i).Cells(ik + 2).Style.ForeColor = Color.Green
                                End If
                                MS2.Rows(i).Cells(ik + 2).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                            Next
                            i += 1
                        End While
                        enrolement = i
                        mf.sm1.Visible = SecurityVal(42)
                        mf.sm3.Visible = SecurityVal(43)
                        mf.sm5.Visible = SecurityVal(42)
                    Else
                        enrolement = 0
                        mf.sm1.Visible = False
                        mf.sm3.Visible = False
                        mf.sm5.Visible = False
                    End If
                    lnb.DataReader.Close()
                    lnb.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error reading Dynamic Marks")
                End Try
            End Using
            CalculateSubjectStatistics()
            Exit Sub
        End If
        LoadClass(cls, ser, subj, CurrentTerm)

        MS2.Rows.Clear()
        Using lnb As New TalneVel
            Dim currentrowV As Integer = 0
            Try
                'Load Marks
                tcls = cls 'setClass
                tser = ser
                tstrm = strm
                sub1 = subj
                exampercents = getExamRatio(tcls, tser, sub1, 0) ' get this class,series,stream,subject exam percents

                Dim joiner As String = "registration.class_series_classes_id = " & tcls & " AND registration.class_series_series_id = " & tser & " AND registration.class_series_streams_id = " & tstrm & " AND results.subjects_id = " & sub1 & " AND registration.acadyears_id = " & CurrentAcadYear

                Dim jointbls As String = "(students INNER JOIN registration ON students.snum = registration.students_snum) INNER JOIN results ON (registration.acadyears_id = results.registration_acadyears_id) AND (registration.students_snum = results.registration_students_snum) INNER JOIN (SELECT " & exampercents & ") X" 'creates the string to be used to join the results and registration tables.

                lnb.SQL = "SELECT sname, seq6, seq5, seq4, seq3, seq2, seq1, exam1, exam2, exam3, snum, " & TermAvgSQL(CurrentTerm) & " as tav FROM " & jointbls & " WHERE del=0 AND " & joiner & " order by lcase(sname);"

                Dim teachersPos As String = Dlookup("staff_tnum", "class_teachers", _
                                                    "subjects_id=" & subj & " AND acadyears_id=" & CurrentAcadYear & " AND class_series_series_id=  " & ser & " AND class_series_classes_id= " & cls & " AND class_series_streams_id=  " & strm & "", False)
                If AccessLevel = "User" Then
                    Dim classMaster As String = Dlookup("class_master", "class_series", "classes_id = " & cls & " AND series_id = " & ser & " AND streams_id = " & strm, False)

                    If teachersPos = CurrUserNum Then
                        MS2.ReadOnly = False
                        mf.sm1.Enabled = True
                        mf.sm5.Enabled = True
                    ElseIf classMaster = CurrUserNum Then
                        contextMenuStrip4.Enabled = False
                        MS2.ReadOnly = True
                        mf.sm1.Enabled = False
                        mf.sm5.Enabled = False
                        If lng = "en" Then
                            MsgBox("You are the Class Master(Mistress). You will view only. " & vbCrLf & "Mark entry is enabled for subject teachers and administrators only.")
                        Else
                            MsgBox("Vous êtes le professeur principal de cette classe. Vous allez regarder seulement. " & vbCrLf & "L'entrée des notes est permis pour les professeurs et les administrateurs soumis seulement.")
                        End If
                    End If
                Else
                    MS2.ReadOnly = Not SecurityVal(42)
                    mf.sm1.Enabled = SecurityVal(42)
                    mf.sm5.Enabled = SecurityVal(42)
                    If teachersPos = CurrUserNum Then
                        MS2.ReadOnly = False
                        mf.sm1.Enabled = True
                        mf.sm5.Enabled = True
                    End If
                End If

                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader ' run sql code to retrieve marks for this class and subject
                Dim currentmark As Integer = 0
                passed1 = 0
                passed2 = 0
                passed3 = 0
                abs1 = 0
                abs2 = 0
                abs3 = 0
                If lnb.DataReader.HasRows Then ' if marks are available
                    Dim i As Long = 0
                    While lnb.DataReader.Read
                        MS2.Rows.Add()
                        MS2.Rows(i).Height = 30
                        MS2.Rows(i).ContextMenuStrip = contextMenuStrip4
                        MS2.Rows(i).Cells(0).Value = lnb.DataReader("snum").ToString
                        MS2.Rows(i).Cells(1).Value = lnb.DataReader("sname").ToString

                        MS2.Rows(i).Cells(2).Value = lnb.DataReader("seq1").ToString
                        MS2.Rows(i).Cells(3).Value = lnb.DataReader("seq2").ToString
                        MS2.Rows(i).Cells(4).Value = lnb.DataReader("seq3").ToString
                        MS2.Rows(i).Cells(5).Value = lnb.DataReader("seq4").ToString
                        MS2.Rows(i).Cells(6).Value = lnb.DataReader("seq5").ToString
                        MS2.Rows(i).Cells(7).Value = lnb.DataReader("seq6").ToString
                        MS2.Rows(i).Cells(8).Value = lnb.DataReader("exam1").ToString
                        MS2.Rows(i).Cells(9).Value = lnb.DataReader("exam2").ToString
                        MS2.Rows(i).Cells(10).Value = lnb.DataReader("exam3").ToString

                        'anual sequence averages

                        For ij = 1 To 6
                            MS2.Rows(i).Cells(ij + 1).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                            MS2.Rows(i).Cells(ij + 1).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor
                            If lnb.DataReader("seq" & ij) Is DBNull.Value OrElse lnb.DataReader("seq" & ij) < _pm Then
                                MS2.Rows(i).Cells(1 + ij).Style.ForeColor = Color.Red
                            Else
                                MS2.Rows(i).Cells(1 + ij).Style.ForeColor = Color.Green
                            End If
                        Next
                        'term averages
                        For ij = 1 To 3
                            MS2.Rows(i).Cells(ij + 10).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                            MS2.Rows(i).Cells(ij + 10).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor

                            If ij = CurrentTerm Then
                                MS2.Rows(i).Cells(10 + ij).Value = lnb.DataReader("tav").ToString
                            Else
                                MS2.Rows(i).Cells(10 + ij).Value = ""
                            End If
                            MS2.Rows(i).Cells(7 + ij).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                            MS2.Rows(i).Cells(7 + ij).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor
                            If lnb.DataReader("exam" & ij) Is DBNull.Value OrElse lnb.DataReader("exam" & ij) < _pm Then
                                MS2.Rows(i).Cells(7 + ij).Style.ForeColor = Color.Red
                            Else
                                MS2.Rows(i).Cells(7 + ij).Style.ForeColor = Color.Green
                            End If
                            If (lnb.DataReader("tav") Is DBNull.Value OrElse lnb.DataReader("tav") < _pm) Then
                                MS2.Rows(i).Cells(10 + ij).Style.ForeColor = Color.Red
                            Else
                                MS2.Rows(i).Cells(10 + ij).Style.ForeColor = Color.Green
                            End If
                        Next
                        i += 1
                    End While
                    'total number of students

                    enrolement = i

                    mf.sm1.Visible = SecurityVal(42)
                    mf.sm3.Visible = SecurityVal(43)
                    mf.sm5.Visible = SecurityVal(42)
                Else ' marks are not available
                    enrolement = 0
                    mf.sm1.Visible = False
                    mf.sm2.Visible = False
                    mf.sm3.Visible = False

                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message & currentrowV, "Marks Load error")
            End Try
        End Using
        CalculateSubjectStatistics()
    End Sub
    Public Sub CalculateSubjectStatistics()
        Try
            Dim p1 As Integer = 0
            Dim p2 As Integer = 0
            Dim p3 As Integer = 0
            Dim a1 As Integer = 0
            Dim a2 As Integer = 0
            Dim a3 As Integer = 0
            For i = 0 To MS2.Rows.Count - 1

                If DynamicExams Or CompetencyBased Then
                    Dim m As Decimal
                    Decimal.TryParse(MS2.Rows(i).Cells(MS2.Columns.Count - 1).Value.ToString, m)
                    If m >= _pm Then
                        p1 += 1
                    ElseIf MS2.Rows(i).Cells(MS2.Columns.Count - 1).Value.ToString = "" Then
                        a1 += 1
                    End If
                Else
                    For j = 1 To 3
                        Dim m As Decimal
                        Decimal.TryParse(MS2.Rows(i).Cells(10 + j).Value.ToString, m)
                        If m >= _pm Then
                            Select Case j
                                Case 1
                                    p1 += 1
                                Case 2
                                    p2 += 1
                                Case 3
                                    p3 += 1
                            End Select
                        ElseIf MS2.Rows(i).Cells(10 + j).Value.ToString = "" Then
                            Select Case j
                                Case 1
                                    a1 += 1
                                Case 2
                                    a2 += 1
                                Case 3
                                    a3 += 1
                            End Select
                        End If
                    Next
                End If
            Next
            passed1 = p1
            passed2 = p2
            passed3 = p3
            abs1 = a1
            abs2 = a2
            abs3 = a3

        Catch ex As Exception

        End Try
        SelectTerm(CurrentTerm)
    End Sub
    Public Sub SelectTerm(ByVal term As Integer)
        Dim p As Integer
        Dim absent As Integer
        Select Case term
            Case 1
                p = passed1
            Case 2
                p = passed2
            Case 3
                p = passed3
        End Select
        Select Case term
            Case 1
                absent = abs1
            Case 2
                absent = abs2
            Case 3
                absent = abs3
        End Select
        If DynamicExams Or CompetencyBased Then
            p = passed1
            absent = abs1
        End If
        label34.Text = enrolement & vbCrLf & (enrolement - absent)
        label79.Text = p & vbCrLf & (enrolement - p - absent)
        Dim pp As String
        If lng = "en" Then
            pp = "Percentage Passed: "
        Else
            pp = "Taux de Reussite: "
        End If
        If (enrolement - absent) > 0 Then
            label36.Text = pp & RoundAZ(((p) / (enrolement - absent)) * 100, 2) & "%"
            flatProgressBar1.Value = ((p) / (enrolement - absent)) * 100
        Else
            label36.Text = pp & 0 & "%"
            flatProgressBar1.Value = 0
        End If

    End Sub
    Public Sub MS2KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim rc As Point = MS2.CurrentCellAddress
        If rc.X > 0 And MS2.CurrentCellAddress.Y >= 0 Then
            number(sender, e)
        End If
    End Sub
    Public Sub ImportsMarks()
        Dim im As New Import_Marks()
        im.subjid = subj

        If exm Then

            If lng = "en" Then
                im.Text = " Import Sequence Marks :::: " & cname & " :::: " & sname & " :::: " & Termname(CurrentTerm) & " Examination"
            Else
                im.Text = " Importer les notes :::: " & cname & " :::: " & sname & " :::: " & Termname(CurrentTerm) & " Examination"
            End If
        Else

            If lng = "en" Then
                im.Text = " Import Sequence Marks :::: " & cname & " :::: " & sname & " :::: " & Sequencename(CurrentSeq)
            Else
                im.Text = " Importer les notes :::: " & cname & " :::: " & sname & " :::: " & Sequencename(CurrentSeq)
            End If
        End If
        LoadMk2DT(MS2, im.fdt)
        im.ShowDialog(Me)
        If im.affected Then AdminLoadMarks()

        im.Dispose()
    End Sub
    Public Sub LoadMk2DT(ByVal dgv As DataGridView, ByVal dt As DataTable)
        For i = 0 To 3
            dt.Columns.Add("Column" & i)
        Next
        For i = 0 To dgv.Rows.Count - 1
            dt.Rows.Add()
            dt.Rows(i)(0) = dgv.Rows(i).Cells(0).Value
            dt.Rows(i)(1) = dgv.Rows(i).Cells(1).Value
            dt.Rows(i)(2) = dgv.Rows(i).Cells(If(exm, 7 + CurrentTerm, CurrentSeq + 1)).Value
        Next
    End Sub
    Public Sub ImportWorkBook()
        Try
            Dim wb As New ImportWorkbook
            wb.ShowDialog(Me)
            If wb.affected Then AdminLoadMarks()
            wb.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Public Sub DeleteStudentToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)

        If mf.savePending And SecurityVal(42) Then
            If MsgBox("Changes made to the marks have not been saved. Do you wish to save changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Me.SaveMarks() Else mf.savePending = False
        End If

        Dim success As Boolean = False
        If lng = "en" Then
            If MsgBox("Are you sure you want to delete student(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If Xinput("To Complete Student(s) delete, type 'OK' in the box below and click on Delete.", "", "") = "OK" Then

                Else
                    MsgBox("Code Incorrect") : Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            If MsgBox("Es tu sûr tu veus supprimer cet éleve?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If Xinput("Pour accomplir l'effacement d'éleve, dactylographier 'OK' dans la boîte ci-dessous et cliquer sur supprimer.", "", "") = "OK" Then

                Else
                    MsgBox("Code Incorrect") : Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Using lnb As New TalneVel
            Try
                lnb.InitializeTransaction()

                For i = 0 To MS2.Rows.Count - 1
                    If MS2.Rows(i).Selected Then
                        lnb.ExecuteTransaction("DELETE FROM results where subjects_id=" & subj & " and registration_acadyears_id=" & CurrentAcadYear & " and registration_students_snum='" & MS2.Rows(i).Cells(0).Value & "'")
                    End If
                Next
                lnb.CommitTransaction()
                success = True
            Catch ex As Exception
                lnb.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error removing students from List")
            End Try
        End Using
        If success Then
            If lng = "en" Then
                XMsgBox("Student(s) deleted successfully!", 1, "")
            Else
                XMsgBox("Éleve(s) supprimé(s) avec succès!", 1, "")
            End If
            AdminLoadMarks()
        Else
            If lng = "en" Then
                MsgBox("Student(s) could not be deleted!", MsgBoxStyle.Critical)
            Else
                MsgBox("Éleve(s) n'a pas pu être supprimé!", MsgBoxStyle.Critical)
            End If
        End If
    End Sub
    Public Sub PrintSheetToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.PrintResultSheet()
    End Sub
    Public Sub PrintResultSheet()
        Try
            Using rs As New Printting.ResultSheets
                rs.cls = cls
                rs.ser = ser
                rs.strm = strm
                rs.subj = subj
                rs.PrintResultSheet()
            End Using
        Catch ex As Exception

        End Try

    End Sub
    Public Sub PrintSubjectClassListToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim pcl As New Print_Class_List
            pcl.cls = cls
            pcl.ser = ser
            pcl.strm = strm
            pcl.SubjID = subj
            pcl.ShowDialog(Me.FindForm())
            pcl.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ImportMarksToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        mf.ImportMarks(Nothing, Nothing)
    End Sub
    Public Sub ImportMarksFromExcelWorkbookToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        mf.ImportMarksFromExcelWorkbookToolStripMenuItemClick(Nothing, Nothing)
    End Sub
    Public Sub AdvancedMarksEntryToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        'load advaced marks enry dialog
        Dim excol As Integer = 0
        For i = 0 To MS2.Columns.Count - 1
            If Not MS2.Columns(i).ReadOnly And MS2.Columns(i).Visible Then excol = MS2.Columns(i).Index
        Next
        If Not cellpos Is Nothing Then
            If Not MS2.Columns(cellpos.ColumnIndex).ReadOnly AndAlso MS2.Columns(cellpos.ColumnIndex).Visible Then excol = cellpos.ColumnIndex
        End If
        If excol = 0 Then
            Exit Sub
        End If
        Dim ame As New AdvancedMarkEntry
        ame.CompetencyBased = CompetencyBased
        ame.seqname = MS2.Columns(excol).HeaderText.Replace(vbCrLf & "/20", "")
        If CompetencyBased Then
            ame.comp_params = MS2.Columns(excol).Tag.ToString
        Else
            ame.Where = " WHERE subjects_id = " & subj & " AND registration_acadyears_id = " & CurrentAcadYear & _
                                      " AND registration_students_snum = '"
        End If
        ame.Height = Me.Height - 50
        Dim c As Integer = MS2.Rows.Count
        If c > 0 Then
            ame.DataGridView1.Rows.Add()
            If c > 1 Then ame.DataGridView1.Rows.AddCopies(0, c - 1)
        End If
        For i = 0 To MS2.Rows.Count - 1
            With MS2.Rows(i)
                ame.DataGridView1.Rows(i).Cells(0).Value = .Cells(0).Value
                ame.DataGridView1.Rows(i).Cells(1).Value = .Cells(1).Value
                ame.DataGridView1.Rows(i).Cells(2).Value = .Cells(excol).Value
                ame.DataGridView1.Rows(i).Cells(2).Style.ForeColor = .Cells(excol).Style.ForeColor
                ame.DataGridView1.Rows(i).Cells(2).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                ame.DataGridView1.Rows(i).Cells(3).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                ame.DataGridView1.Rows(i).Height = 30
            End With
        Next

        ame.cls = cls
        ame.Ser = ser
        ame.Strm = strm
        ame.subj = subj
        ame.excol = excol
        ame.ShowDialog(Me)
        If ame.OK Then AdminLoadMarks()
        ame.Dispose()
    End Sub
    Public Sub Button47Click(ByVal sender As Object, ByVal e As EventArgs)
        mf.switch2Subjects(cls, ser, strm, cname)
    End Sub
    Public Sub Button46Click(ByVal sender As Object, ByVal e As EventArgs)
        mf.MainMenu(Nothing, Nothing)
    End Sub
    Public Sub SaveChangesToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        SaveMarks()
    End Sub
    Public Sub ExportListToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        MARKS_TO_EXCEL(Me.MS2)
    End Sub
    ''' <summary>
    ''' Exports the registration numbers, names and current sequence marks of the grid to an Excel workbook.
    ''' </summary>
    ''' <param name="DGV">Grid holding the marks to export</param>
    Private Sub MARKS_TO_EXCEL(ByVal DGV As DataGridView)
        Try
            Dim missValue As Object = System.Reflection.Missing.Value
            Dim dataexported As Boolean = False
            Dim saveFD As New SaveFileDialog
            saveFD.Filter = "Excel Files (*.xlsx)|*.xlsx"
            saveFD.DefaultExt = ".xlsx"
            saveFD.FilterIndex = 4
            If saveFD.ShowDialog(Me) = DialogResult.OK Then
                If System.IO.File.Exists(saveFD.FileName) Then System.IO.File.Delete(saveFD.FileName) ' the dialog has asked to replace it
                Dim mcol As Integer = If(exm, 7 + CurrentTerm, CurrentSeq + 1)
                Using pck As New OfficeOpenXml.ExcelPackage(New System.IO.FileInfo(saveFD.FileName))
                    Dim WSD As ExcelWorksheet = pck.Workbook.Worksheets.Add("sheet1")
                    For i As Short = 0 To DGV.RowCount - 1
                        'Write Column Headers
                        If i = 0 Then
                            WSD.Cells(i + 1, 1).Value = DGV.Columns(0).HeaderText
                            WSD.Cells(i + 1, 2).Value = DGV.Columns(1).HeaderText
                            WSD.Cells(i + 1, 3).Value = DGV.Columns(mcol).HeaderText
                        End If
                        WSD.Cells(i + 2, 1).Value = DGV.Item(0, i).Value.ToString
                        WSD.Cells(i + 2, 2).Value = DGV.Item(1, i).Value.ToString
                        WSD.Cells(i + 2, 3).Value = DGV.Item(mcol, i).Value.ToString
                    Next
                    pck.Save()
                    dataexported = True
                End Using
            End If
            If dataexported Then
                If lng = "en" Then
                    MessageBox.Show("Data Exported Successfully.")
                Else
                    MessageBox.Show("Les Données Ont exporté Avec succès")
                End If
            End If
        Catch exc As Exception
            MsgBox(exc.ToString, MsgBoxStyle.Critical, "Data export error")
        End Try

    End Sub
    Public Sub MS2CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim affected As Boolean = False
        Dim errormsg As String
        If lng = "en" Then
            errormsg = "Incorrect Mark Entered"
        Else
            errormsg = "La note inadmissible est entrée"
        End If

        If e.ColumnIndex > 1 Then ' first two columns never change
            Dim cell As DataGridViewCell = MS2.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If cell.Value IsNot DBNull.Value AndAlso cell.Value IsNot Nothing AndAlso Trim(cell.Value.ToString) <> "" Then
                If IsNumeric(cell.Value.ToString) Then
                    cell.Style.BackColor = Color.White
                    cell.ToolTipText = ""
                    cell.ErrorText = ""
                    If cell.Value.ToString = "" Then
                        mf.savePending = True
                        affected = True
                    End If
                    Dim markValue As Decimal
                    If Decimal.TryParse(cell.Value.ToString, markValue) Then
                        If (0 <= markValue And 20 >= markValue) Then ' lets check and validate the info entered
                            mf.savePending = True
                            affected = True
                        Else
                            cell.Style.BackColor = Color.LightPink
                            cell.ErrorText = errormsg
                            cell.ToolTipText = errormsg
                        End If
                    Else
                        cell.Style.BackColor = Color.LightPink
                        cell.ErrorText = errormsg
                        cell.ToolTipText = errormsg
                    End If
                Else
                    cell.Style.BackColor = Color.LightPink
                    cell.ErrorText = errormsg
                    cell.ToolTipText = errormsg
                End If
            Else
                cell.Style.BackColor = Color.White
                cell.ToolTipText = ""
                cell.ErrorText = ""
                mf.savePending = True
                affected = True
            End If
            If AutoSave And affected Then SaveSilent(e.RowIndex, e.ColumnIndex - 1)
            cell = Nothing
        End If
    End Sub
    Private Sub SaveSilent(ByVal ind As Integer, Optional ByVal seq As Integer = 0)
        Dim seqIndex As Integer
        Dim updates1 As String = "UPDATE results SET "
        Dim subj_stud As String = " WHERE subjects_id = " & subj & " AND registration_acadyears_id = " & CurrentAcadYear & _
                                      " And registration_students_snum = '"
        If seq = 0 Then
            seqIndex = CurrentSeq
        Else
            seqIndex = seq
        End If
        With MS2.Rows(ind)
            Try
                Dim updatestmnt As String = ""
                If CompetencyBased Then
                    updatestmnt = ""
                    If .Cells(seq + 1).Value IsNot DBNull.Value AndAlso .Cells(seq + 1).Value IsNot Nothing Then updatestmnt = Trim(.Cells(seq + 1).Value.ToString)
                    updatestmnt = MarkLiteral(updatestmnt)

                    Dim colTag As String = MS2.Columns(seq + 1).Tag.ToString
                    Dim col_info As String() = colTag.Split(":")
                    Dim c_weight As String = col_info(1)
                    c_weight = c_weight.Replace(",", ".")
                    Dim c_order As String = col_info(0)

                    Dim qry As String = "INSERT INTO result_competency (c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, upd, addby, addtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, {6}, TRUE, '{7}', CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE c_mk = {6}, upd=TRUE, updby='{7}', updtime=CURRENT_TIMESTAMP"
                    qry = String.Format(qry, .Cells(0).Value, CurrentAcadYear, subj, CurrentTerm, c_order, c_weight, updatestmnt, CurrUserNum)

                    Dim success As Boolean = False
                    Using lnb As New TalneVel
                        Try
                            lnb.InitializeTransaction()
                            lnb.ExecuteTransaction(qry)
                            qry = "UPDATE results SET exam{0} = (SELECT ROUND(SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)), 2) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                            lnb.ExecuteTransaction(String.Format(qry, CurrentTerm, subj, CurrentAcadYear, .Cells(0).Value))
                            lnb.CommitTransaction()
                            success = True
                        Catch ex As Exception
                            lnb.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error saving marks")
                        End Try
                    End Using
                    If success Then
                        mf.savePending = False
                        LoadMarkRow(ind)
                    End If


                ElseIf DynamicExams Then
                    seq += 1

                    updatestmnt = ""
                    If .Cells(seq).Value IsNot DBNull.Value AndAlso .Cells(seq).Value IsNot Nothing Then updatestmnt = Trim(.Cells(seq).Value.ToString)
                    updatestmnt = MarkLiteral(updatestmnt)

                    Dim colTag As String = MS2.Columns(seq).Tag.ToString
                    Dim col_info As String() = colTag.Split(":")
                    Dim tid As String = col_info(0)
                    Dim coef As String = col_info(1)

                    coef = coef.Replace(",", ".")

                    Dim qry As String = "INSERT INTO exam_result (r_snum, r_year, r_subj, r_test, r_coef, r_mark, upd, updtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, TRUE, CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE r_mark = {6}, upd=TRUE, updtime=CURRENT_TIMESTAMP"
                    qry = String.Format(qry, .Cells(0).Value, CurrentAcadYear, subj, tid, coef, updatestmnt, updatestmnt)
                    If updatestmnt = "null" Then
                        qry = String.Format("DELETE FROM exam_result WHERE r_snum='{0}' AND r_year = {1} AND r_subj = {2} AND r_test = {3}", .Cells(0).Value, CurrentAcadYear, subj, tid)
                    End If

                    Dim success As Boolean = RunQuery(qry, False, False)
                    If success Then
                        Dim up4 As String = "UPDATE exam_result SET " & InsertResultsEditors("") & " r_snum=r_snum WHERE r_snum='{0}' AND r_year = {1} AND r_subj = {2} AND r_test = {3}"
                        up4 = String.Format(up4, .Cells(0).Value, CurrentAcadYear, subj, tid)
                        RunQuery(up4, False, False)


                        mf.savePending = False
                        LoadMarkRow(ind)
                    End If

                Else 'Normal non dynamic results

                    updatestmnt = ""
                    If .Cells(seqIndex + 1).Value IsNot DBNull.Value AndAlso .Cells(seqIndex + 1).Value IsNot Nothing Then updatestmnt = Trim(.Cells(seqIndex + 1).Value.ToString)
                    updatestmnt = MarkLiteral(updatestmnt)

                    Dim comitt As String = ""
                    Dim skey As String = "11"
                    If seqIndex < 7 Then
                        If seqIndex < 3 Then
                            skey = (1) & (seqIndex)
                        ElseIf seqIndex < 5 Then
                            skey = (2) & (seqIndex - 2)
                        Else
                            skey = (3) & (seqIndex - 4)
                        End If
                        comitt = updates1 & InsertResultsEditors(skey) & "seq" & seqIndex
                    Else
                        skey = (CurrentTerm) & ("3")
                        comitt = updates1 & InsertResultsEditors(skey) & "exam" & CurrentTerm
                    End If

                    comitt = comitt & " = " & Regionalize(updatestmnt) & ", upd" & skey & "=True, updtime" & skey & "=CURRENT_TIMESTAMP" & subj_stud & .Cells(0).Value & "';"
                    Dim success As Boolean = RunQuery(comitt, False, False)
                    If success Then
                        mf.savePending = False
                        LoadMarkRow(ind)
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error silent save")
            End Try
        End With
    End Sub
    Private Function MarkLiteral(ByVal text As String) As String
        Dim mk As Decimal
        If text <> "" AndAlso Decimal.TryParse(text, mk) Then Return mk.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return "null"
    End Function
    Public Function InsertResultsEditors(ByVal exs As String) As String
        Dim qry As New System.Text.StringBuilder
        Dim tmplt As String = "updtime{0}=IF(addby{0} IS NULL, updtime{0}, {1}), "
        qry.Append(String.Format(tmplt, exs, "CURRENT_TIMESTAMP"))
        tmplt = "updby{0}=IF(addby{0} IS NULL, updby{0}, '{1}'), "
        qry.Append(String.Format(tmplt, exs, CurrUserNum))
        tmplt = "addtime{0}=IF(addby{0} IS NULL, {1}, addtime{0}), "
        qry.Append(String.Format(tmplt, exs, "CURRENT_TIMESTAMP"))
        tmplt = "addby{0}=IF(addby{0} IS NULL, '{1}', addby{0}), "
        qry.Append(String.Format(tmplt, exs, CurrUserNum))

        Return qry.ToString
    End Function
    Private Sub LoadMarkRow(ByVal ind As Integer)

        If DynamicExams Or CompetencyBased Then
            Using lnb As New TalneVel
                Try
                    Dim sw As New Stopwatch
                    sw.Start()

                    Dim snum As String = MS2.Rows(ind).Cells(0).Value
                    lnb.SQL = String.Format(addStudentToolStripMenuItem.Tag, snum)
                    lnb.InitializeCommand()
                    lnb.OpenConnection()
                    lnb.DataReader = lnb.Command.ExecuteReader ' run sql code to retrieve marks for this class and subject
                    If lnb.DataReader.HasRows Then ' if marks are available
                        Dim i As Integer = ind
                        lnb.DataReader.Read()
                        MS2.Rows(i).Height = 30
                        MS2.Rows(i).Cells(0).Value = lnb.DataReader("snum").ToString
                        MS2.Rows(i).Cells(1).Value = lnb.DataReader("sname").ToString

                        For ik = 0 To MS2.Columns.Count - 3
                            MS2.Rows(i).Cells(ik + 2).Value = lnb.DataReader("col" & ik)
                            If (lnb.DataReader("col" & ik) Is DBNull.Value OrElse lnb.DataReader("col" & ik) < _pm) Then
                                MS2.Rows(i).Cells(ik + 2).Style.ForeColor = Color.Red
                            Else
                                MS2.Rows(i).Cells(ik + 2).Style.ForeColor = Color.Green
                            End If
                        Next
                    End If
                    lnb.DataReader.Close()
                    lnb.CloseConnection()
                    sw.Stop()

                Catch ex As Exception
                    MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Marks Dynamic Load error 2")
                End Try
            End Using
            CalculateSubjectStatistics()
            Exit Sub
        End If

        Using lnb As New TalneVel
            Try
                Dim sw As New Stopwatch
                sw.Start()
                'Load Marks
                Dim tcls As Integer = cls ' setClass
                Dim tser As Integer = ser
                Dim Tstrm As Integer = strm
                Dim tSubj As Integer = subj
                Dim snum As String = MS2.Rows(ind).Cells(0).Value
                Dim joiner As String = "del = 0 AND registration.class_series_classes_id = " & tcls & " AND registration.class_series_series_id = " & tser & " AND registration.class_series_streams_id = " & Tstrm & " AND results.subjects_id = " & tSubj & " AND registration.acadyears_id = " & CurrentAcadYear & " AND snum='" & snum & "'"
                Dim jointbls As String = "(students INNER JOIN registration ON students.snum = registration.students_snum) INNER JOIN results ON (registration.acadyears_id = results.registration_acadyears_id) AND (registration.students_snum = results.registration_students_snum) INNER JOIN (SELECT " & exampercents & ") X" 'creates the string to be used to join the results and registration tables.
                lnb.SQL = "SELECT sname, seq6, seq5, seq4, seq3, seq2, seq1, exam1, exam2, exam3, snum, " & TermAvgSQL(CurrentTerm) & " as tav FROM " & jointbls & " WHERE " & joiner & ";"

                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader ' run sql code to retrieve marks for this class and subject
                If lnb.DataReader.HasRows Then ' if marks are available

                    Dim i As Long = ind
                    lnb.DataReader.Read()

                    MS2.Rows(i).Cells(0).Value = lnb.DataReader("snum").ToString
                    MS2.Rows(i).Cells(1).Value = lnb.DataReader("sname").ToString

                    MS2.Rows(i).Cells(2).Value = lnb.DataReader("seq1").ToString
                    MS2.Rows(i).Cells(3).Value = lnb.DataReader("seq2").ToString
                    MS2.Rows(i).Cells(4).Value = lnb.DataReader("seq3").ToString
                    MS2.Rows(i).Cells(5).Value = lnb.DataReader("seq4").ToString
                    MS2.Rows(i).Cells(6).Value = lnb.DataReader("seq5").ToString
                    MS2.Rows(i).Cells(7).Value = lnb.DataReader("seq6").ToString
                    MS2.Rows(i).Cells(8).Value = lnb.DataReader("exam1").ToString
                    MS2.Rows(i).Cells(9).Value = lnb.DataReader("exam2").ToString
                    MS2.Rows(i).Cells(10).Value = lnb.DataReader("exam3").ToString

                    'anual sequence averages

                    For ij = 1 To 6
                        MS2.Rows(i).Cells(ij + 1).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                        MS2.Rows(i).Cells(ij + 1).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor
                        If lnb.DataReader("seq" & ij) Is DBNull.Value OrElse lnb.DataReader("seq" & ij) < _pm Then
                            MS2.Rows(i).Cells(1 + ij).Style.ForeColor = Color.Red
                        Else
                            MS2.Rows(i).Cells(1 + ij).Style.ForeColor = Color.Green
                        End If
                    Next
                    'term averages
                    For ij = 1 To 3
                        MS2.Rows(i).Cells(ij + 10).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                        MS2.Rows(i).Cells(ij + 10).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor

                        If ij = CurrentTerm Then
                            MS2.Rows(i).Cells(10 + ij).Value = lnb.DataReader("tav").ToString
                        Else
                            MS2.Rows(i).Cells(10 + ij).Value = ""
                        End If
                        MS2.Rows(i).Cells(7 + ij).Style.Font = New Font("Arial", 13, FontStyle.Bold)
                        MS2.Rows(i).Cells(7 + ij).Style.BackColor = MS2.Rows(i).Cells(1).Style.BackColor
                        If lnb.DataReader("exam" & ij) Is DBNull.Value OrElse lnb.DataReader("exam" & ij) < _pm Then
                            MS2.Rows(i).Cells(7 + ij).Style.ForeColor = Color.Red
                        Else
                            MS2.Rows(i).Cells(7 + ij).Style.ForeColor = Color.Green
                        End If
                        If (lnb.DataReader("tav") Is DBNull.Value OrElse lnb.DataReader("tav") < _pm) Then
                            MS2.Rows(i).Cells(10 + ij).Style.ForeColor = Color.Red
                        Else
                            MS2.Rows(i).Cells(10 + ij).Style.ForeColor = Color.Green
                        End If
                    Next
                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()
                sw.Stop()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Marks Load error 2")
            End Try
        End Using


        CalculateSubjectStatistics()


    End Sub
    Public Sub LoadClass(ByVal cls As Integer, ByVal ser As Integer, ByVal subj As Integer, ByVal term As Integer)
        'set column to default
        MS2.ColumnHeadersHeight = 50
        Using lnb As New TalneVel
            Try


                lnb.SQL = "Select * from  subject_offers  WHERE ay_id= " & CurrentAcadYear & " AND classes_id = " & cls & " AND series_id=" & ser & " AND subjects_id=" & subj & ";"
                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader()
                If lnb.DataReader.HasRows Then
                    lnb.DataReader.Read()

                    With MS2
                        For i = 2 To 13
                            MS2.Columns(i).Visible = False
                            MS2.Columns(i).ReadOnly = True
                            If i > 10 Then
                                .Columns(i).HeaderText = "Average" & vbCrLf & "/20"
                                .Columns(i).ToolTipText = "Terminal average for subject"
                            End If
                        Next

                        Select Case term
                            Case 1
                                .Columns(11).Visible = True
                                .Columns(2).HeaderText = lnb.DataReader("seq1name").ToString & vbCrLf & "/20"
                                .Columns(3).HeaderText = lnb.DataReader("seq2name").ToString & vbCrLf & "/20"
                                .Columns(8).HeaderText = lnb.DataReader("ex1name").ToString & vbCrLf & "/20"
                                If lnb.DataReader("seq1percent") > 0 Then .Columns(2).Visible = True
                                If lnb.DataReader("seq2percent") > 0 Then .Columns(3).Visible = True
                                If lnb.DataReader("ex1percent") > 0 Then .Columns(8).Visible = True
                                .Columns(2).ToolTipText = lnb.DataReader("seq1percent") & "%"
                                .Columns(3).ToolTipText = lnb.DataReader("seq2percent") & "%"
                                .Columns(8).ToolTipText = lnb.DataReader("ex1percent") & "%"

                                If AyLock Then
                                    If exm Then
                                        .Columns(8).ReadOnly = False
                                    Else
                                        If CurrentSeq = 1 Then .Columns(2).ReadOnly = False Else .Columns(3).ReadOnly = False
                                    End If
                                Else
                                    .Columns(2).ReadOnly = False
                                    .Columns(3).ReadOnly = False
                                    .Columns(8).ReadOnly = False
                                End If
                            Case 2
                                .Columns(12).Visible = True
                                .Columns(4).HeaderText = lnb.DataReader("seq3name").ToString & vbCrLf & "/20"
                                .Columns(5).HeaderText = lnb.DataReader("seq4name").ToString & vbCrLf & "/20"
                                .Columns(9).HeaderText = lnb.DataReader("ex2name").ToString & vbCrLf & "/20"
                                If lnb.DataReader("seq3percent") > 0 Then .Columns(4).Visible = True
                                If lnb.DataReader("seq4percent") > 0 Then .Columns(5).Visible = True
                                If lnb.DataReader("ex2percent") > 0 Then .Columns(9).Visible = True
                                .Columns(4).ToolTipText = lnb.DataReader("seq3percent") & "%"
                                .Columns(5).ToolTipText = lnb.DataReader("seq4percent") & "%"
                                .Columns(9).ToolTipText = lnb.DataReader("ex2percent") & "%"
                                If AyLock Then
                                    If exm Then
                                        .Columns(9).ReadOnly = False
                                    Else
                                        If CurrentSeq = 3 Then .Columns(4).ReadOnly = False Else .Columns(5).ReadOnly = False
                                    End If
                                Else
                                    .Columns(4).ReadOnly = False
                                    .Columns(5).ReadOnly = False
                                    .Columns(9).ReadOnly = False
                                End If
                            Case Else
                                .Columns(13).Visible = True
                                .Columns(6).HeaderText = lnb.DataReader("seq5name").ToString & vbCrLf & "/20"
                                .Columns(7).HeaderText = lnb.DataReader("seq6name").ToString & vbCrLf & "/20"
                                .Columns(10).HeaderText = lnb.DataReader("ex3name").ToString & vbCrLf & "/20"
                                If lnb.DataReader("seq5percent") > 0 Then .Columns(6).Visible = True
                                If lnb.DataReader("seq6percent") > 0 Then .Columns(7).Visible = True
                                If lnb.DataReader("ex3percent") > 0 Then .Columns(10).Visible = True
                                .Columns(6).ToolTipText = lnb.DataReader("seq5percent") & "%"
                                .Columns(7).ToolTipText = lnb.DataReader("seq6percent") & "%"
                                .Columns(10).ToolTipText = lnb.DataReader("ex3percent") & "%"
                                If AyLock Then
                                    If exm Then
                                        .Columns(10).ReadOnly = False
                                    Else
                                        If CurrentSeq = 5 Then .Columns(6).ReadOnly = False Else .Columns(7).ReadOnly = False
                                    End If
                                Else
                                    .Columns(6).ReadOnly = False
                                    .Columns(7).ReadOnly = False
                                    .Columns(10).ReadOnly = False
                                End If
                        End Select
                    End With
                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Exam Columns Info")
            End Try
        End Using
    End Sub
    Public Sub Label45Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    Dim cellpos As DataGridViewCellEventArgs
    Public Sub MS2CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        cellpos = e
    End Sub
    Public Sub LinkLabel45LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        If AccessLevel = "User" Then Exit Sub 'cannot make teacher

        Dim st As New Select_Teacher
        st.SID = Tnum(subj, cls, ser, strm)
        st.ShowDialog(Me)
        If st.selected Then
            Dim updatesql As String = ""
            updatesql = "UPDATE class_teachers SET staff_tnum='" & st.SID & _
                        "' WHERE subjects_id=" & subj & " AND acadyears_id=" & CurrentAcadYear & _
                        " AND class_series_classes_id=" & cls & _
                        " AND class_series_series_id=" & ser & " AND class_series_streams_id=" & strm

            updatesql = "INSERT INTO class_teachers (subjects_id, acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, staff_tnum) VALUES (" & subj & ", " & CurrentAcadYear & ", " & cls & ", " & ser & ", " & strm & ", '" & st.SID & "') " & _
                            " ON DUPLICATE KEY UPDATE staff_tnum='" & st.SID & "'"

            If RunQuery(updatesql, False, True) Then _ShowTN() Else MsgBox("Error setting teacher")
        End If
        st.Dispose()
    End Sub
    Public Sub AddCompetencyToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        'Get last record
        Dim r As New Hashtable
        Dim c As Integer = Dcount("competency", String.Format("cls={0} AND ser={1} AND subj={2} AND term={3} AND ay={4}", cls, ser, subj, CurrentTerm, CurrentAcadYear), "*", False, True)
        r.Add("corder", c + 1)
        r.Add("weight", 1)
        r.Add("description", "")

        Dim grd As New AddSubjectCompetency
        grd.R = r
        grd.ShowDialog(Me)
        If grd.OK Then
            Dim sql As String = "INSERT INTO competency (cls, ser, subj, term, corder, description, weight, ay) VALUES ({0}, {1}, {2}, {3}, {4}, '{5}', {6}, {7});"
            Dim descr As String = grd.R("description")
            descr = descr.Replace("'", "''")

            sql = String.Format(sql, cls, ser, subj, CurrentTerm, grd.R("corder"), descr, grd.R("weight"), CurrentAcadYear)
            DBSQL(sql, "", True)
            AdminLoadMarks()
        End If
        grd.Dispose()
    End Sub
    Public Sub ContextMenuStrip4Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            editCompetencyToolStripMenuItem.Visible = False
            copyMarksFromSequenceToolStripMenuItem.Visible = False
            deleteCompetencyToolStripMenuItem.Visible = False
            If CompetencyBased AndAlso MS2.Columns.Count > 3 Then
                editCompetencyToolStripMenuItem.Visible = True
                copyMarksFromSequenceToolStripMenuItem.Visible = True
                deleteCompetencyToolStripMenuItem.Visible = True
                editCompetencyToolStripMenuItem.Enabled = False
                copyMarksFromSequenceToolStripMenuItem.Enabled = False
                deleteCompetencyToolStripMenuItem.Enabled = False

                If cellpos.ColumnIndex > 1 AndAlso cellpos.ColumnIndex < MS2.Columns.Count - 1 Then
                    editCompetencyToolStripMenuItem.Enabled = True
                    copyMarksFromSequenceToolStripMenuItem.Enabled = True
                    deleteCompetencyToolStripMenuItem.Enabled = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Public Sub MS2CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub
    Public Sub EditCompetencyToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim colTag As String = MS2.Columns(cellpos.ColumnIndex).Tag.ToString
            Dim col_info As String() = colTag.Split(":")
            Dim c_order As Integer = col_info(0)
            Dim qry As String = "SELECT description, weight, corder FROM competency WHERE cls={0} AND ser={1} AND subj={2} AND term={3} AND ay={4} AND corder={5}"
            Dim cb As DataTable = getdatatable(String.Format(qry, cls, ser, subj, CurrentTerm, CurrentAcadYear, c_order), "", True, 0)
            Dim r As New Hashtable
            r.Add("weight", cb.Rows(0)("weight"))
            r.Add("corder", cb.Rows(0)("corder"))
            r.Add("description", cb.Rows(0)("description"))

            Dim grd As New AddSubjectCompetency
            grd.R = r
            grd.ShowDialog(Me)
            If grd.OK Then
                r = grd.R
                qry = "UPDATE competency SET weight={6}, description='{7}' WHERE ay={0} AND cls={1} AND ser={2} AND subj={3} AND term={4} AND corder={5}"
                qry = String.Format(qry, CurrentAcadYear, cls, ser, subj, CurrentTerm, c_order, r("weight").ToString.Replace(",", "."), r("description").ToString.Replace("'", "''"))
                DBSQL(qry, "", True)
            End If
            grd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error editing Competency")
        End Try
    End Sub
    Public Sub DeleteCompetencyToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        If MsgBox("Are you sure you want to DELETE the comptency and the marks associated with it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim colTag As String = MS2.Columns(cellpos.ColumnIndex).Tag.ToString
            Dim col_info As String() = colTag.Split(":")
            Dim c_order As Integer = col_info(0)
            Dim ay As List(Of String) = New List(Of String)
            Dim students As DataTable = getdatatable(String.Format("SELECT students_snum as snum FROM registration WHERE acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2}", CurrentAcadYear, cls, ser), "", True, 0)
            Dim qry As String = ""
            For i = 0 To students.Rows.Count - 1
                qry = "DELETE FROM result_competency WHERE c_ay={0} AND c_subj={1} AND c_term={2} AND c_order={3} AND c_snum='{4}';"
                ay.Add(String.Format(qry, CurrentAcadYear, subj, CurrentTerm, c_order, students.Rows(i)("snum").ToString))
            Next
            qry = "DELETE FROM competency WHERE ay={0} AND cls={1} AND ser={2} AND subj={3} AND term={4} AND corder={5};"
            ay.Add(String.Format(qry, CurrentAcadYear, cls, ser, subj, CurrentTerm, c_order))
            If DBSQL(ay, "", True) Then AdminLoadMarks()
        End If
    End Sub
    Public Sub CopyMarksFromSequenceToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        If MsgBox("Are you sure you want to copy marks from sequence to this competency? This will overwrite the current marks if any.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim colTag As String = MS2.Columns(cellpos.ColumnIndex).Tag.ToString
            Dim col_info As String() = colTag.Split(":")
            Dim c_order As Integer = col_info(0)
            Dim coef As String = col_info(1)
            Dim seqname As String = "seq" & c_order
            'Select seq to copy from
            If c_order < 4 Then
                If c_order = 3 Then seqname = "exam" & CurrentTerm Else seqname = "seq" & (2 * (CurrentTerm - 1) + c_order)

                If copyFromSeq(seqname, c_order, coef) Then AdminLoadMarks()

            Else
                MsgBox("Competency does not have a compatible sequence representation")
            End If
        End If
    End Sub
    Public Function copyFromSeq(ByVal seqname As String, ByVal corder As Integer, ByVal coef As String) As Boolean
        Dim qry As String = "SELECT {0} as mk, students_snum FROM registration INNER JOIN results ON (registration.students_snum = results.registration_students_snum AND registration.acadyears_id = results.registration_acadyears_id) WHERE {0} IS NOT NULL AND subjects_id={1} AND acadyears_id={2} AND class_series_classes_id={3} AND class_series_series_id={4}"
        Dim students As DataTable = getdatatable(String.Format(qry, seqname, subj, CurrentAcadYear, cls, ser), "", True, 0)
        If students.Rows.Count = 0 Then
            MsgBox("Sequence Marks not found!")
        Else
            Dim ay As List(Of String) = New List(Of String)
            Dim mk As String
            For i = 0 To students.Rows.Count - 1
                mk = "NULL"
                If students.Rows(i)("mk") IsNot DBNull.Value Then
                    mk = students.Rows(i)("mk").ToString
                    qry = "INSERT INTO result_competency (c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, upd, addby, addtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, {6}, TRUE, '{7}', CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE c_mk = {6}, upd=TRUE, updby='{7}', updtime=CURRENT_TIMESTAMP"
                    qry = String.Format(qry, students.Rows(i)("students_snum").ToString, CurrentAcadYear, subj, CurrentTerm, corder, coef, mk, CurrUserNum)
                    ay.Add(qry)
                    qry = "UPDATE results SET exam{0} = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                    ay.Add(String.Format(qry, CurrentTerm, subj, CurrentAcadYear, students.Rows(i)("students_snum").ToString))
                    qry = "UPDATE results SET {0} = NULL WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                    qry = String.Format(qry, seqname, subj, CurrentAcadYear, students.Rows(i)("students_snum").ToString)
                    ay.Add(qry)
                End If
            Next
            DBSQL(ay, "", True)
            Return True
        End If
        Return False
    End Function
    Public Sub ForThisExamToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ClearMarks()
    End Sub
    Public Sub ClearMarks(Optional ByVal All As Boolean = False)
        If MsgBox("Are you sure you want to DELETE the marks for this exam?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim loginas As String = Xinput("Please enter Administrator password to complete Marks Clear", "Authenticate", "Enter")
            Dim upassword As String = Dlookup("upassword", "staff", "tnum = '" & CurrUserNum & "'", False)
            If String.Compare(loginas, upassword) <> 0 Then MsgBox("Invalid password") : Exit Sub

            Dim qry As String = "SELECT students_snum FROM registration INNER JOIN results ON (registration.students_snum = results.registration_students_snum AND registration.acadyears_id = results.registration_acadyears_id) WHERE subjects_id={0} AND acadyears_id={1} AND class_series_classes_id={2} AND class_series_series_id={3} AND class_series_streams_id={4}"
            Dim studentss As DataTable = getdatatable(String.Format(qry, subj, CurrentAcadYear, cls, ser, strm), "", True, 0)
            Dim ay As List(Of String) = New List(Of String)
            For i = 0 To studentss.Rows.Count - 1
                If CompetencyBased Then
                    Dim colTag As String = MS2.Columns(cellpos.ColumnIndex).Tag.ToString
                    Dim col_info As String() = colTag.Split(":")
                    Dim c_order As Integer = col_info(0)
                    If All Then
                        qry = "DELETE FROM result_competency WHERE c_ay={0} AND c_subj={1} AND c_term={2} AND c_snum='{3}';"
                        ay.Add(String.Format(qry, CurrentAcadYear, subj, CurrentTerm, studentss.Rows(i)("students_snum").ToString))
                    Else
                        qry = "DELETE FROM result_competency WHERE c_ay={0} AND c_subj={1} AND c_term={2} AND c_order={3} AND c_snum='{4}';"
                        ay.Add(String.Format(qry, CurrentAcadYear, subj, CurrentTerm, c_order, studentss.Rows(i)("students_snum").ToString))
                    End If
                    qry = "UPDATE results SET exam{0} = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                    ay.Add(String.Format(qry, CurrentTerm, subj, CurrentAcadYear, studentss.Rows(i)("students_snum").ToString))
                ElseIf DynamicExams Then
                    Dim colTag As String = MS2.Columns(cellpos.ColumnIndex).Tag.ToString
                    Dim col_info As String() = colTag.Split(":")
                    Dim ex_id As Integer = col_info(0)

                    qry = "DELETE FROM exam_result WHERE r_snum='{0}' AND r_year = {1} AND r_subj = {2} AND r_test = {3}"
                    qry = String.Format(qry, studentss.Rows(i)("students_snum").ToString, CurrentAcadYear, subj, ex_id)
                    ay.Add(qry)
                Else
                    Dim ind As Integer = cellpos.ColumnIndex - 1
                    If All Then
                        qry = "UPDATE results SET seq{0}=NULL, seq{1}=NULL, exam{2}=NULL WHERE subjects_id={3} AND registration_acadyears_id={4} AND registration_students_snum='{5}'"
                        qry = String.Format(qry, 2 * (CurrentTerm) - 1, 2 * CurrentTerm, CurrentTerm, subj, CurrentAcadYear, studentss.Rows(i)("students_snum").ToString)
                    Else
                        If ind < 7 Then
                            qry = "UPDATE results SET seq{0}=NULL WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                            qry = String.Format(qry, ind, subj, CurrentAcadYear, studentss.Rows(i)("students_snum").ToString)
                        Else
                            qry = "UPDATE results SET exam{0}=NULL WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                            qry = String.Format(qry, CurrentTerm, subj, CurrentAcadYear, studentss.Rows(i)("students_snum").ToString)
                        End If
                    End If
                    ay.Add(qry)
                End If
            Next
            If DBSQL(ay, "", True) Then AdminLoadMarks()
        End If
    End Sub
    Public Sub ForAllExamsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ClearMarks(True)
    End Sub
End Class
