Public Class StudentSelect

    Public cls As Integer
    Public ser As Integer
    Public strm As Integer
    ''' <summary>
    ''' Taken from CurrentSeq when the form is built. Button9Click sets it again.
    ''' </summary>
    Dim cseq As Integer = DBmodule.CurrentSeq
    Public cavg As Double = 0.0
    Public Anncavg As Double = 0.0
    Public msg As String = ""
    Public RankLevel As Integer

#Region "variables"
    Dim sat As Integer = 0
    Dim Annsat As Integer = 0
    Dim datafont As Font
    Dim fparts() As String
    Dim fontname As String = ""
    Dim DecDT As DataTable = New DataTable
    Public StudentDT As DataTable
    Public BatchPdf As Boolean = False
    Public ReportType As Integer = -1
    Dim competencyBased As Boolean = False
    Dim RankBy As Integer = 1
    Dim ReportID As Integer
    Dim NumSeq As Integer = 6
    Dim NumTerm As Integer = 3
    Public toPdf As Boolean = False
    Public Psettings As System.Drawing.Printing.PrinterSettings

    Public SeqDT As DataTable
    Public TermDT As DataTable

    Public Generating As Boolean = True
    Public firstClass As Boolean = True

    Public RemoveNullSubjects As Boolean = False
    Public RemoveNullStudents As Boolean = False

    ''' <summary>
    ''' Built with the form from the current year and exam mode. It holds the data every view reads.
    ''' </summary>
    Dim MarksCalculator As mCalculator = New mCalculator(DBmodule.CurrentAcadYear, DBmodule.DynamicExams)

    Dim LoadingPanel As Panel = New Panel()
    Dim _threaded As Boolean
#End Region


    Public Sub New(Optional threaded As Boolean = True)
        _threaded = threaded
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every step after the Try shares one Catch that discards errors, so a failing step skips the
    ''' rest, including SessionSelect.
    ''' </summary>
    Public Sub StudentSelectLoad(sender As Object, e As EventArgs)

        Me.BackColor = clor
        ' The loading panel fills the form and sits in front of all controls until Timer1Tick
        ' hides it.
        Me.Controls.Add(LoadingPanel)
        LoadingPanel.Dock = DockStyle.Fill
        LoadingPanel.BringToFront()
        Dim sp As CircularSpinner = New CircularSpinner()
        sp.Size = New Size(150, 150)
        LoadingPanel.Controls.Add(sp)
        sp.Location = New Point((LoadingPanel.Width - sp.Width) / 2, (LoadingPanel.Height - sp.Height) / 2)
        Dim iClass As Integer

        If DynamicExams Then
            comboBox2.Items.Item(0) = "Weekly Report"
        End If

        ' A ReportType set by the caller before showing picks the report. Otherwise the terminal
        ' report is used.
        If ReportType > -1 Then
            comboBox2.SelectedIndex = ReportType
        Else
            comboBox2.SelectedIndex = 1

        End If
        Try
            OnlineCode = CStr(getOnlineCode()("code"))
            If DynamicExams Then
                ' With dynamic exams, the sequence and term counts come from the exam and term
                ' tables instead of the defaults of 6 and 3.
                SeqDT = getdatatable("SELECT id FROM exam", "", True, 0)
                TermDT = getdatatable("SELECT id FROM term", "", True, 0)
                NumTerm = TermDT.Rows.Count
                NumSeq = SeqDT.Rows.Count

                If Not EnableRCDesigner("") Then
                    EnableRCDesigner(True)
                End If

            End If

            Dim dt As DataTable

            ' Classes without the comp_basedx column are treated as not competency based.
            If Not (DB_Structure.TableExists("classesx", "comp_basedx", "")) Then
                competencyBased = False
            Else
                dt = getdatatable("SELECT comp_basedx FROM classesx WHERE ayx=" & CurrentAcadYear & " AND clsx = " & cls, "", True, 0)

                If dt.Rows.Count > 0 Then
                    competencyBased = dt.Rows(0)("comp_basedx")

                End If
            End If

            If competencyBased Then
                Dim clsList As List(Of Integer) = New List(Of Integer)
                clsList.Add(cls)
                clsList.Add(ser)
                clsList.Add(strm)

                checkCBA(clsList)

            End If

            msg = TermNote(CurrentTerm, "")
            label1.Text = msg
            FormStyle(Me, "")
            dataGridView1.BackColor = Color.White

            RemoveNullStudents = ShowOnlyStudentsSat("")
            RemoveNullSubjects = (Not AllSubjectsOnMastersheet(""))
            checkBox1.Checked = RemoveNullStudents
            checkBox2.Checked = RemoveNullSubjects

            RankBy = ReportSettingsData("rby", cls, 1)

            iClass = Dlookup("cycle", "classes", "id=" & cls, False)
            LoadDatatable(GTable, "grading", "cycle=" & iClass, "lm desc", "id, lm, grade, remark_en, remark_fr, sremark, points")


            If OnlineCode.Length > 3 Then
                button9.Visible = True
                button9.Enabled = True
            End If

            ReportID = CurrentSeq

            Select Case CurrentSeq
                Case 2, 4, 5, 6
                    'termly examination
                    If Not DynamicExams Then
                        If exm Then
                            comboBox2.Items(0) = "Examination Report"
                            ReportID = 6 + CurrentTerm
                        End If
                        comboBox2.SelectedIndex = 1
                    End If

            End Select

            checkBox4.Checked = Two_per_page("")
            checkBox7.Checked = Watermarks("")
            IncludeDOB = PrintDOB_On_Report("")

            button8.Enabled = Not CustomRC("")

            checkBox15.Checked = ForceCBAonOnePage("")
            checkBox15.Enabled = competencyBased

            ' The stored font string is name|size|bold|italic, so "Arial|10|True|False" gives
            ' Arial 10 pt bold. Any other number of parts leaves fontname empty.
            fparts = Dfont("").Split("|"c)

            If fparts.Length = 4 Then
                ' The size goes through RegionNum and then CInt, so a fractional size is rounded
                ' to a whole point.
                fparts(1) = RegionNum(fparts(1))

                If Not CBool(fparts(2)) And Not CBool(fparts(3)) Then
                    datafont = New Font(fparts(0), CInt(fparts(1)))
                End If
                If Not CBool(fparts(2)) And CBool(fparts(3)) Then
                    datafont = New Font(fparts(0), CInt(fparts(1)), FontStyle.Italic)
                End If
                If CBool(fparts(2)) And Not CBool(fparts(3)) Then
                    datafont = New Font(fparts(0), CInt(fparts(1)), FontStyle.Bold)
                End If
                If CBool(fparts(2)) And CBool(fparts(3)) Then
                    datafont = New Font(fparts(0), CInt(fparts(1)), FontStyle.Bold Or FontStyle.Italic)
                End If
                fontname = fparts(0)
            Else
                fontname = ""
            End If

            ' RankLevel 1 ranks the whole class, so series and stream are cleared. Level 2 clears
            ' only the stream. This must come before SessionSelect, which queries with cls, ser
            ' and strm.
            RankLevel = ReportSettingsData("rankmode", cls, 3)

            Select Case RankLevel
                Case 1
                    ser = 0
                    strm = 0
                Case 2
                    strm = 0
            End Select
            SessionSelect()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Loading Class")
        End Try
    End Sub


    Public Sub Button2Click(sender As Object, e As EventArgs)
        Close()
    End Sub

    ''' <summary>
    ''' Fills the grid from MarksCalculator. Columns: 0 selected, 1 reg no (Tag unique id), 2 name,
    ''' 3 dob, 4 repeater, 5 average (Tag subjects passed), 6 rank, 7 sat, 8 fee text, 9 fee value,
    ''' 10 annual average (Tag annual subjects passed), 12 class average, 13 annual rank, 14 annual
    ''' class average. printReport reads these positions.
    ''' </summary>
    Public Sub DisplayPrelist()
        Dim DT As DataTable
        Dim d As Decimal
        Dim i As Integer
        Try
            ' Rows are removed from MarksCalculator's own tables, not from a view. Turning the
            ' option off therefore needs a new query, which is why CheckBox1Click and
            ' CheckBox2Click reload.
            If RemoveNullStudents Then
                Dim colname As String = "term" + CurrentTerm.ToString() + "Avg"
                ' Sequence reports (index 0) are trimmed on the current term average too.
                If comboBox2.SelectedIndex = 1 Then
                    colname = "term" + CurrentTerm.ToString() + "Avg"
                ElseIf comboBox2.SelectedIndex = 2 Then
                    colname = "AnnualAvg"
                End If
                ' Select copies the matching rows into an array first. Removing rows while
                ' enumerating Rows directly would throw.
                Dim rws() As DataRow = MarksCalculator.StudentsDT.Select(String.Format("{0} IS NULL OR {0} = 0", colname))
                For Each rw As DataRow In rws
                    MarksCalculator.StudentsDT.Rows.Remove(rw)
                Next

            End If

            If RemoveNullSubjects Then
                Dim colname As String = "term" + CurrentTerm.ToString() + "Avg"
                If comboBox2.SelectedIndex = 1 Then
                    colname = "term" + CurrentTerm.ToString() + "Avg"
                ElseIf comboBox2.SelectedIndex = 2 Then
                    colname = "AnnualAvg"
                End If
                ' Subjects are dropped only when the average is null. Students are also dropped
                ' when it is 0.
                Dim rws() As DataRow = MarksCalculator.SubjectsDT.Select(String.Format("{0} IS NULL", colname))
                For Each rw As DataRow In rws
                    MarksCalculator.SubjectsDT.Rows.Remove(rw)
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error triming report card data")
        End Try

        dataGridView1.Rows.Clear()
        DT = MarksCalculator.StudentsDT
        ' Grid rows follow the name-sorted view, not table order, and i is a view position.
        DT.DefaultView.Sort = "studentname ASC"


        For i = 0 To DT.DefaultView.Count - 1
            dataGridView1.Rows.Add()
            ' A selected column, when present, carries an earlier choice. Otherwise every student
            ' starts checked.
            If DT.Columns.Contains("selected") Then
                dataGridView1.Rows.Item(i).Cells(0).Value = DT.DefaultView.Item(i)("selected")
            Else
                dataGridView1.Rows.Item(i).Cells(0).Value = True
            End If

            dataGridView1.Rows.Item(i).Cells(1).Value = DT.DefaultView.Item(i)("snum").ToString()
            dataGridView1.Rows.Item(i).Cells(1).Tag = DT.DefaultView.Item(i)("unique_id").ToString()
            dataGridView1.Rows.Item(i).Cells(2).Value = DT.DefaultView.Item(i)("studentname").ToString()
            dataGridView1.Rows.Item(i).Cells(3).Value = Format(DT.DefaultView.Item(i)("dob"), "dd MMM yyyy")
            dataGridView1.Rows.Item(i).Cells(4).Value = DT.DefaultView.Item(i)("repeater")

            If comboBox2.SelectedIndex = 1 Then
                dataGridView1.Rows.Item(i).Cells(5).Value = DT.DefaultView.Item(i)("term" + CurrentTerm.ToString() + "Avg")
                dataGridView1.Rows.Item(i).Cells(5).Tag = DT.DefaultView.Item(i)("term" + CurrentTerm.ToString() + "SubjectsPassed")
                dataGridView1.Rows.Item(i).Cells(6).Value = DT.DefaultView.Item(i)("term" + CurrentTerm.ToString() + "Rank")
                dataGridView1.Rows.Item(i).Cells(7).Value = DT.DefaultView.Item(i)("term" + CurrentTerm.ToString() + "Sat")
                dataGridView1.Rows.Item(i).Cells(12).Value = DT.DefaultView.Item(i)("term" + CurrentTerm.ToString() + "ClassAvg")
            ElseIf comboBox2.SelectedIndex = 2 Then
                dataGridView1.Rows.Item(i).Cells(5).Value = DT.DefaultView.Item(i)("AnnualAvg")
                dataGridView1.Rows.Item(i).Cells(5).Tag = DT.DefaultView.Item(i)("annualSubjectsPassed")
                dataGridView1.Rows.Item(i).Cells(6).Value = DT.DefaultView.Item(i)("AnnualRank")
                dataGridView1.Rows.Item(i).Cells(7).Value = DT.DefaultView.Item(i)("AnnualSat")
                dataGridView1.Rows.Item(i).Cells(12).Value = DT.DefaultView.Item(i)("AnnualClassAvg")

            ElseIf Not DynamicExams Then
                If exm Then

                    dataGridView1.Rows.Item(i).Cells(5).Value = DT.DefaultView.Item(i)("exam" + CurrentTerm.ToString() + "Avg")
                    dataGridView1.Rows.Item(i).Cells(5).Tag = DT.DefaultView.Item(i)("exam" + CurrentTerm.ToString() + "SubjectsPassed")
                    dataGridView1.Rows.Item(i).Cells(12).Value = 0
                Else

                    dataGridView1.Rows.Item(i).Cells(5).Value = DT.DefaultView.Item(i)("seq" + CurrentSeq.ToString() + "Avg")
                    dataGridView1.Rows.Item(i).Cells(5).Tag = DT.DefaultView.Item(i)("seq" + CurrentSeq.ToString() + "SubjectsPassed")
                    dataGridView1.Rows.Item(i).Cells(6).Value = DT.DefaultView.Item(i)("seq" + CurrentSeq.ToString() + "Rank")
                    dataGridView1.Rows.Item(i).Cells(7).Value = DT.DefaultView.Item(i)("seq" + CurrentSeq.ToString() + "Sat")
                    dataGridView1.Rows.Item(i).Cells(12).Value = DT.DefaultView.Item(i)("seq" + CurrentSeq.ToString() + "ClassAvg")

                End If
            End If

            ' Column 9 keeps the raw balance for the fee filter. Column 8 holds only the formatted
            ' text.
            d = DT.DefaultView.Item(i)("fee_balance")
            dataGridView1.Rows.Item(i).Cells(8).Value = Money(d)
            dataGridView1.Rows.Item(i).Cells(9).Value = d

            dataGridView1.Rows.Item(i).Cells(10).Value = DT.DefaultView.Item(i)("AnnualAvg")
            dataGridView1.Rows.Item(i).Cells(10).Tag = DT.DefaultView.Item(i)("annualSubjectsPassed")
            dataGridView1.Rows.Item(i).Cells(13).Value = DT.DefaultView.Item(i)("AnnualRank")
            dataGridView1.Rows.Item(i).Cells(14).Value = DT.DefaultView.Item(i)("AnnualClassAvg")

        Next

        ' This count is taken after trimming.
        label2.Text = DT.DefaultView.Count & " Students"

    End Sub


    Public Sub LoadData()
        Try
            MarksCalculator.queryData(cls, ser, strm)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error querying report card data")
        End Try
    End Sub


    ''' <summary>
    ''' When threaded, the query runs on a background thread and the timer polls
    ''' MarksCalculator.Loading. That way DisplayPrelist touches the grid only from the UI thread.
    ''' Unthreaded, the grid is filled before returning.
    ''' </summary>
    Public Sub LoadPreList()
        If _threaded Then
            LoadingPanel.Visible = True
            Dim runThread As Threading.Thread = New Threading.Thread(AddressOf LoadData)
            runThread.IsBackground = True
            runThread.Start()

            timer1.Enabled = True
        Else
            LoadData()
            DisplayPrelist()
        End If
    End Sub

    ''' <summary>
    ''' Ranks on the average in column 5, whose Tag holds subjects passed. A rank is 1 plus the
    ''' number of rows strictly better, so ties share a rank: averages 14, 12, 12, 10 rank 1, 2, 2,
    ''' 4. Work grows with the square of the row count.
    ''' </summary>
    Private Sub RankSeq()
        Dim i As Integer 'Loop through all students displayed
        Dim e As Integer 'Loop through all students to get rank
        Dim RankCount As Integer = 0
        Dim n As Integer = dataGridView1.Rows.Count

        Dim TotalA As Decimal
        Dim TotalB As Decimal
        Dim SubPassedA As Integer
        Dim SubPassedB As Integer

        For i = 0 To n - 1
            SubPassedA = 0
            TotalA = 0.0
            ' Values that don't parse count as 0, so an empty average ranks behind every real one.
            Integer.TryParse(dataGridView1.Rows.Item(i).Cells(5).Tag.ToString, SubPassedA)
            Decimal.TryParse(dataGridView1.Rows.Item(i).Cells(5).Value.ToString, TotalA)

            For e = 0 To n - 1
                SubPassedB = 0
                TotalB = 0.0
                Integer.TryParse(dataGridView1.Rows.Item(e).Cells(5).Tag.ToString, SubPassedB)
                Decimal.TryParse(dataGridView1.Rows.Item(e).Cells(5).Value.ToString, TotalB)

                ' RankBy 2 ranks on subjects passed only, and 3 on subjects passed then average.
                ' Any other value ranks on the average alone.
                Select Case RankBy
                    Case 2
                        If SubPassedB > SubPassedA Then
                            RankCount += 1
                        End If
                    Case 3
                        If SubPassedB > SubPassedA Then
                            RankCount += 1
                        ElseIf SubPassedB = SubPassedA Then
                            If TotalB > TotalA Then
                                RankCount += 1
                            End If
                        End If

                    Case Else
                        If TotalB > TotalA Then
                            RankCount += 1
                        End If
                End Select

            Next
            dataGridView1.Rows.Item(i).Cells(6).Value = Position(RankCount + 1)
            ' Column 7 is overwritten with the number of students ranked.
            dataGridView1.Rows.Item(i).Cells(7).Value = n
            RankCount = 0
        Next
    End Sub

    ''' <summary>
    ''' Same rule as RankSeq, but on the annual average in column 10, and the position goes to
    ''' column 11.
    ''' </summary>
    Private Sub RankAnn()
        Dim i As Integer 'Loop through all students displayed
        Dim e As Integer 'Loop through all students to get rank
        Dim RankCount As Integer = 0

        Dim n As Integer = dataGridView1.Rows.Count
        Dim TotalA As Decimal
        Dim TotalB As Decimal
        Dim SubPassedA As Integer
        Dim SubPassedB As Integer
        Dim ex As Exception

        ' The Try wraps each student. A failure shows a message and still writes that row's
        ' position from what was counted so far.
        For i = 0 To n - 1
            Try
                SubPassedA = 0
                TotalA = 0.0
                Integer.TryParse(dataGridView1.Rows.Item(i).Cells(10).Tag.ToString, SubPassedA)
                Decimal.TryParse(dataGridView1.Rows.Item(i).Cells(10).Value.ToString, TotalA)

                For e = 0 To n - 1
                    SubPassedB = 0
                    TotalB = 0.0
                    Integer.TryParse(dataGridView1.Rows.Item(e).Cells(10).Tag.ToString, SubPassedB)
                    Decimal.TryParse(dataGridView1.Rows.Item(e).Cells(10).Value.ToString, TotalB)

                    Select Case RankBy
                        Case 2
                            If SubPassedB > SubPassedA Then
                                RankCount += 1
                            End If
                        Case 3
                            If SubPassedB > SubPassedA Then
                                RankCount += 1
                            ElseIf SubPassedB = SubPassedA Then
                                If TotalB > TotalA Then
                                    RankCount += 1
                                End If
                            End If
                        Case Else
                            If TotalB > TotalA Then
                                RankCount += 1
                            End If
                    End Select
                Next
            Catch ex
                MsgBox(ex.Message)
            End Try
            dataGridView1.Rows.Item(i).Cells(11).Value = Position(RankCount + 1)
            RankCount = 0
        Next
    End Sub

    Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        SelAll(True)
    End Sub

    ''' <summary>
    ''' With No Filtering, every row is set to sel. With a fee filter, sel is ignored and the check
    ''' comes from the balance in column 9.
    ''' </summary>
    Private Sub SelAll(sel As Boolean)

        Dim i As Integer

        For i = 0 To dataGridView1.Rows.Count - 1
            If radioButton3.Checked Then
                dataGridView1.Rows.Item(i).Cells(0).Value = sel
            Else
                Select Case comboBox1.SelectedIndex
                    ' No comparison chosen yet, so only students with nothing owed (balance 0 or
                    ' less) stay checked.
                    Case -1
                        If dataGridView1.Rows.Item(i).Cells(9).Value <= 0 Then
                            dataGridView1.Rows.Item(i).Cells(0).Value = True
                        Else
                            dataGridView1.Rows.Item(i).Cells(0).Value = False
                        End If
                    ' "More than" unchecks balances above the amount. With an amount of 5000, a
                    ' balance of 5000 stays checked.
                    Case 0
                        If dataGridView1.Rows.Item(i).Cells(9).Value <= xVal(textBox1.Text) Then
                            dataGridView1.Rows.Item(i).Cells(0).Value = True
                        Else
                            dataGridView1.Rows.Item(i).Cells(0).Value = False
                        End If
                    ' "More than or equal" also unchecks a balance equal to the amount, so a
                    ' balance of 5000 is unchecked.
                    Case 1
                        If dataGridView1.Rows.Item(i).Cells(9).Value < xVal(textBox1.Text) Then
                            dataGridView1.Rows.Item(i).Cells(0).Value = True
                        Else
                            dataGridView1.Rows.Item(i).Cells(0).Value = False
                        End If
                End Select
            End If

        Next
    End Sub


    Public Sub LinkLabel2LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        SelAll(False)
    End Sub


    Public Sub Button1Click(sender As Object, e As EventArgs)
        toPdf = False

        ' Print sends custom designs straight to the printer with preview off. Button3Click
        ' previews instead.
        If CustomRC("") Then
            PrintCustom(False)
        Else
            printReport(False)
        End If
    End Sub


    ''' <summary>
    ''' Runs the Load setup directly, so the form must be built with threaded False. Otherwise the
    ''' grid is still empty when printing starts.
    ''' </summary>
    Public Sub PrintBatch()
        StudentSelectLoad(Nothing, Nothing)

        If EnableRCDesigner("") Then
            If CustomRC("") Then
                PrintCustom()
            Else
                printReport(True)
            End If
        Else
            printReport(True)
        End If
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        toPdf = False
        If EnableRCDesigner("") Then
            If CustomRC("") Then
                PrintCustom()
            Else
                printReport(True)
            End If
        Else
            printReport(True)
        End If

    End Sub

    ''' <summary>
    ''' StudTable columns are named "0" to "14" and filled by position. Column 8 takes the class
    ''' average from grid column 12, column 11 the annual class average (grid column 14), and column 12 the unique id from
    ''' the reg-no Tag.
    ''' </summary>
    Private Sub printReport(preview As Boolean)
        If comboBox2.SelectedIndex = 1 Then
            Using xReport As ReportCards = New ReportCards
                xReport.Batch = BatchPdf
                xReport.PSettings = Psettings
                xReport.preview = preview
                xReport._cls = cls
                xReport._ser = ser
                xReport._strm = strm
                xReport.WithPhoto = DisplayPhoto("")
                xReport.Always_show_Anual_Avg = DisplayAA("")

                xReport.Auto_Remarks = AutoRemarks("")

                xReport.DrawWatermark = checkBox7.Checked

                xReport.longname = Use_Long_name("")

                xReport.fonttype = fontname


                xReport.RL = RankLevel
                xReport.AnnualDecission = CBool(AnnualDecission(""))
                xReport.IncludeEnrolment = CBool(Enrolment(""))
                ' An empty fontname means the report keeps its own font.
                If fontname <> "" Then
                    xReport.datafont = datafont
                End If
                Dim i As Integer
                Dim j As Integer
                For i = 0 To 14
                    xReport.StudTable.Columns.Add(CStr(i))
                Next

                j = 0
                For i = 0 To dataGridView1.Rows.Count - 1
                    ' Only checked rows are copied. j counts them, so Rows(j) is always the row
                    ' just added.
                    If dataGridView1.Rows(i).Cells(0).Value = True Then
                        xReport.StudTable.Rows.Add()
                        xReport.StudTable.Rows(j).Item(0) = dataGridView1.Rows(i).Cells(0).Value
                        xReport.StudTable.Rows(j).Item(1) = dataGridView1.Rows(i).Cells(1).Value
                        xReport.StudTable.Rows(j).Item(2) = dataGridView1.Rows(i).Cells(2).Value
                        xReport.StudTable.Rows(j).Item(3) = dataGridView1.Rows(i).Cells(3).Value
                        xReport.StudTable.Rows(j).Item(4) = dataGridView1.Rows(i).Cells(4).Value
                        xReport.StudTable.Rows(j).Item(5) = dataGridView1.Rows(i).Cells(5).Value
                        xReport.StudTable.Rows(j).Item(6) = dataGridView1.Rows(i).Cells(6).Value
                        xReport.StudTable.Rows(j).Item(7) = dataGridView1.Rows(i).Cells(7).Value
                        xReport.StudTable.Rows(j).Item(8) = dataGridView1.Rows(i).Cells(12).Value
                        xReport.StudTable.Rows(j).Item(9) = dataGridView1.Rows(i).Cells(9).Value
                        xReport.StudTable.Rows(j).Item(10) = dataGridView1.Rows(i).Cells(10).Value
                        xReport.StudTable.Rows(j).Item(11) = Format(Val(dataGridView1.Rows(i).Cells(14).Value & ""), "#0.00")
                        xReport.StudTable.Rows(j).Item(12) = dataGridView1.Rows(i).Cells(1).Tag.ToString
                        xReport.StudTable.Rows(j).Item(13) = dataGridView1.Rows(i).Cells(13).Value.ToString
                        xReport.StudTable.Rows(j).Item(14) = dataGridView1.Rows(i).Cells(14).Value.ToString

                        j += 1
                    End If
                Next
                ' When nothing is checked, a message is shown and nothing is printed.
                If j = 0 Then
                    MsgBox("No data")
                    Return
                End If
                xReport.FullClassName = FullclassnameInReport("")
                If xReport.FullClassName Then
                    xReport._Classname = Classname(cls)
                    xReport._specialty = Getspecialty(ser)
                    xReport._streamname = GetStreamName(strm)
                End If
                Select Case RankLevel
                    Case 1
                        xReport._clsname = Classname(cls)
                    Case 2
                        xReport._clsname = Classname(cls, ser)
                    Case Else '3
                        xReport._clsname = Classname(cls, ser, strm)
                End Select

                xReport.GenSms = msg

                xReport.PrintReportCard(True, toPdf)
            End Using
        Else

            Using xReport As Printting.SequenceReportCards = New Printting.SequenceReportCards


                xReport.Batch = BatchPdf
                xReport.preview = preview
                xReport._cls = cls
                xReport._ser = ser
                xReport._strm = strm


                xReport.two_cols = checkBox4.Checked

                xReport.Auto_Remarks = AutoRemarks("")

                xReport.DrawWatermark = checkBox7.Checked

                xReport.longname = Use_Long_name("")

                xReport.fonttype = fontname

                xReport.RL = RankLevel

                If fontname <> "" Then
                    xReport.datafont = datafont
                End If
                Dim i As Integer
                Dim j As Integer
                ' The sequence card takes nine columns, and column 8 holds the class average (grid column 12) as
                ' text.
                For i = 0 To 8
                    xReport.StudTable.Columns.Add(CStr(i))
                Next

                j = 0
                For i = 0 To dataGridView1.Rows.Count - 1
                    If dataGridView1.Rows(i).Cells(0).Value = True Then
                        xReport.StudTable.Rows.Add()
                        xReport.StudTable.Rows(j).Item(0) = dataGridView1.Rows(i).Cells(0).Value
                        xReport.StudTable.Rows(j).Item(1) = dataGridView1.Rows(i).Cells(1).Value
                        xReport.StudTable.Rows(j).Item(2) = dataGridView1.Rows(i).Cells(2).Value
                        xReport.StudTable.Rows(j).Item(3) = dataGridView1.Rows(i).Cells(3).Value
                        xReport.StudTable.Rows(j).Item(4) = dataGridView1.Rows(i).Cells(4).Value
                        xReport.StudTable.Rows(j).Item(5) = dataGridView1.Rows(i).Cells(5).Value
                        xReport.StudTable.Rows(j).Item(6) = dataGridView1.Rows(i).Cells(6).Value
                        xReport.StudTable.Rows(j).Item(7) = dataGridView1.Rows(i).Cells(7).Value
                        Try
                            xReport.StudTable.Rows(j).Item(8) = Format(Val(dataGridView1.Rows(i).Cells(12).Value & ""), "#0.00")
                        Catch ex As Exception

                        End Try

                        j += 1
                    End If
                Next
                If j = 0 Then
                    MsgBox("No data")
                    Return
                End If


                Select Case RankLevel
                    Case 1
                        xReport._clsname = Classname(cls)
                    Case 2
                        xReport._clsname = Classname(cls, ser)
                    Case Else 'level 3
                        xReport._clsname = Classname(cls, ser, strm)
                End Select


                xReport.PrintReportCard(True, toPdf)
            End Using
        End If

    End Sub

    Public Sub RadioButton2Validated(sender As Object, e As EventArgs)

    End Sub

    Public Sub RadioButton2MouseUp(sender As Object, e As MouseEventArgs)

    End Sub

    Public Sub RadioButton1MouseUp(sender As Object, e As MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Index 0 is the sequence report: its group (two per page) is enabled and the terminal group
    ''' disabled. The other report types do the reverse.
    ''' </summary>
    Private Sub SessionSelect()
        If comboBox2.SelectedIndex = 0 Then
            groupBox1.Enabled = False
            groupBox2.Enabled = True
            LoadPreList()
        Else
            groupBox1.Enabled = True
            groupBox2.Enabled = False
            LoadPreList()
        End If
    End Sub

    Public Sub RadioButton2CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Public Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Public Sub CheckBox3CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Public Sub CheckBox4Click(sender As Object, e As EventArgs)
        Two_per_page(checkBox4.Checked)
    End Sub


    Public Sub RadioButton4Click(sender As Object, e As EventArgs)
        If Not radioButton4.Checked Then
            radioButton4.Checked = True
        End If

        comboBox1.Enabled = True
        ' The amount box opens only after a comparison is chosen.
        If comboBox1.SelectedIndex > -1 Then
            textBox1.Enabled = True
        End If
    End Sub


    Public Sub TextBox1KeyUp(sender As Object, e As KeyEventArgs)
        ' Re-applies the fee filter on every keystroke.
        SelAll(True)
    End Sub


    Public Sub TextBox1KeyPress(sender As Object, e As KeyPressEventArgs)
        number(sender, e)
    End Sub

    Public Sub RadioButton3Click(sender As Object, e As EventArgs)
        If Not radioButton3.Checked Then
            radioButton3.Checked = True
        End If
        comboBox1.Enabled = False
        textBox1.Enabled = False
    End Sub


    Public Sub TextBox1Validated(sender As Object, e As EventArgs)
        SelAll(True)
    End Sub


    Public Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        If comboBox1.SelectedIndex > -1 Then
            textBox1.Enabled = True
        Else
            textBox1.Enabled = False
        End If
        SelAll(True)
    End Sub


    Public Sub LinkLabel4LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim i As Integer

        For i = 0 To dataGridView1.Rows.Count - 1

            ' Inverts each row's checkbox.
            dataGridView1.Rows.Item(i).Cells(0).Value = Not dataGridView1.Rows.Item(i).Cells(0).Value

        Next
    End Sub


    Public Sub Button4Click(sender As Object, e As EventArgs)

        Try
            Dim fd As FontDialog = New FontDialog()

            If fontname <> "" Then
                fd.Font = datafont
            End If
            If fd.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                datafont = fd.Font
                Dfont(datafont.Name & "|" & datafont.Size & "|" & datafont.Bold & "|" & datafont.Italic)
                fontname = datafont.Name
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Assigning Font")
        End Try

    End Sub

    Public Sub ResetFontSettingsToolStripMenuItemClick(sender As Object, e As EventArgs)

        If datafont IsNot Nothing Then Dfont("|" & datafont.Size & "|" & datafont.Bold & "|" & datafont.Italic)
        fontname = ""

    End Sub

    Public Sub SetFontToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button4Click(sender, e)
    End Sub

    Public Sub CheckBox7Click(sender As Object, e As EventArgs)
        Watermarks(checkBox7.Checked)
    End Sub


    Public Sub Button5Click(sender As Object, e As EventArgs)
        Dim s As String = ""
        Dim fInfo As System.IO.FileInfo
        s = OpenFile("image")

        If s = "" Then Return
        fInfo = New System.IO.FileInfo(s)

        ' Replaces back_logo for later prints.
        back_logo = WashPicture(Image.FromFile(s), 210)

    End Sub


    Public Sub CheckBox7CheckStateChanged(sender As Object, e As EventArgs)
        ' A custom watermark can be chosen only while watermarks are on.
        If checkBox7.Checked = True Then
            button5.Enabled = True
        Else
            button5.Enabled = False
        End If
    End Sub


    Public Sub Button6Click(sender As Object, e As EventArgs)
        Dim r As Report_Fields = New Report_Fields()

        If comboBox2.SelectedIndex = 0 Then
            r.seq = True
        End If

        r.cls = cls
        r.ShowDialog()
        r.Dispose()
    End Sub


    Public Sub CheckBox9CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Public Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)


    End Sub


    ''' <summary>
    ''' The grid is read-only, so its checkbox cannot be ticked directly. A click anywhere on a row
    ''' toggles that row's selection.
    ''' </summary>
    Public Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)

        Dim i As Integer

        i = dataGridView1.CurrentRow.Index

        If dataGridView1.Rows.Item(i).Cells(0).Value = True Then
            dataGridView1.Rows.Item(i).Cells(0).Value = False
        Else
            dataGridView1.Rows.Item(i).Cells(0).Value = True
        End If

    End Sub


    Public Sub Button7Click(sender As Object, e As EventArgs)
        If comboBox2.SelectedIndex = 1 Then
            ' Here each section (sch) owns 12 IDs and a term report is 9+term. Section 2, term 1
            ' gives 9+1+12 = 22. The annual choice keeps the previous ReportID.
            ReportID = 9 + CurrentTerm + ((sch - 1) * 12)
        ElseIf comboBox2.SelectedIndex <> 2 Then
            If exm Then
                ' Exam reports use 6+term inside the section's block. Plain sequences use the
                ' sequence number itself.
                ReportID = 6 + CurrentTerm + ((sch - 1) * 12)
            Else
                ReportID = CurrentSeq + ((sch - 1) * 12)
            End If

        End If

        Dim os As OtherSettings = New OtherSettings()
        os.ShowDialog()
        os.Dispose()
        ' The dialog can switch between custom and standard design, so the standard settings
        ' button is refreshed afterwards.
        button8.Enabled = Not CustomRC("")
    End Sub


    Public Sub CheckBox14CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Public Sub Button8Click(sender As Object, e As EventArgs)

        Dim r As AdvancedReportSettings = New AdvancedReportSettings()
        r.ShowDialog()
        r.Dispose()

    End Sub

#Region "Advanced Printout"

    ''' <summary>
    ''' generate passes imList and tempFile. A non-empty tempFile also turns on HTML output and
    ''' saves the JSON data to that path.
    ''' </summary>
    Private Sub PrintCustom(Optional preview As Boolean = True, Optional ByRef imList As List(Of Image) = Nothing, Optional tempFile As String = "")
        Dim rc As RCStructure

        GTable = getdatatable("SELECT id, lm, grade, remark_en, remark_fr, sremark, points FROM grading WHERE cycle=" & Dlookup("cycle", "classes", "id = " & cls, False) & " ORDER BY lm desc", "", True, 0)
        DecDT = getdatatable("SELECT * FROM remark;", "", True, 0)

        Dim classHash As Hashtable = getHash("classes", "id", "classname")

        Dim serHash As Hashtable = getHash("series", "id", "series_name")
        Dim serHash2 As Hashtable = getHash("series", "id", "fullname")
        Dim strmHash As Hashtable = getHash("streams", "id", "name")
        Dim cycleHash As Hashtable = getHash("classes", "id", "level")
        Dim SecIdHash As Hashtable = getHash("sections", "id", "identifier")
        Dim secClsHash As Hashtable = getHash("classes INNER JOIN sections ON (sections_id=sections.id)", "classes.id", "identifier")

        Dim DtDC As DataTable = getdatatable("SELECT id, cc_name FROM class_council_item", "", True, 0)
        SeqDT = getdatatable("SELECT id FROM exam", "", True, 0)
        TermDT = getdatatable("SELECT id FROM term", "", True, 0)


        Dim z As String
        z = Dlookup("identifier", "sections", "id=" & sch, False)

        Dim cln As String = ""


        Select Case RankLevel
            Case 1
                cln = Classname(cls)
            Case 2
                cln = Classname(cls, ser)
            Case Else
                cln = Classname(cls, ser, strm)

        End Select
#Region "loading data into datatables"

        '##################################### Load termly Appreciations
        Dim TA(2) As String
        TA(0) = TermNote(1, "")
        TA(1) = TermNote(2, "")
        TA(2) = TermNote(3, "")



#End Region

#Region "Prepare students"
        Dim DStudent As StudentRC
        Dim lstStudents As List(Of StudentRC) = New List(Of StudentRC)

        For Each row1 As DataRow In MarksCalculator.StudentsDT.Rows

            DStudent = New StudentRC(row1("snum").ToString)

            DStudent.Student_Data = MarksCalculator.StudentsDT.Rows(MarksCalculator.StudentsDT.Rows.IndexOf(row1))

            Dim vs As DataView = New DataView(MarksCalculator.SubjectsDT)
            vs.RowFilter = "snum = " & "'" & DStudent.ID & "'"
            DStudent.Data = vs.ToTable()

            DStudent.TermDT = TermDT
            DStudent.SeqDT = SeqDT

            DStudent.getDisciplinaryRecord(DtDC)


            ' Selection is looked up in the grid by registration number. A student not shown in
            ' the grid counts as unselected.
            DStudent.Selected = IsSelected(row1("snum").ToString)

            DStudent.UID = row1("unique_id").ToString
            DStudent.Sname = row1("studentname").ToString
            DStudent.gender_en = row1("gender_en").ToString
            DStudent.gender_fr = row1("gender_fr").ToString
            DStudent.DOB = CDate(row1("dob"))
            DStudent.POB = row1("pob").ToString
            DStudent.Repeater = CBool(IIf(row1("repeater") Is DBNull.Value, False, row1("repeater")))
            DStudent.cls = CInt(row1("class_series_classes_id"))
            DStudent.ser = CInt(row1("class_series_series_id"))
            DStudent.strm = CInt(row1("class_series_streams_id"))
            DStudent.Fees = row1("fees")
            ' A null fee_paid counts as 0, so fees of 50000 with nothing paid give a balance of
            ' 50000.
            DStudent.Fee_Paid = IIf(row1("fee_paid") Is DBNull.Value, 0, row1("fee_paid"))
            DStudent.Fee_Balance = DStudent.Fees - DStudent.Fee_Paid

            DStudent.ClassMaster = classmastername(DStudent.cls, DStudent.ser, DStudent.strm)

            DStudent.ClassName = cln

            DStudent.[class] = classHash.Item(DStudent.cls)

            DStudent.level = cycleHash.Item(DStudent.cls)

            DStudent.Specialty = serHash.Item(DStudent.ser)

            DStudent.SpecialtyName = serHash2.Item(DStudent.ser)

            DStudent.Stream = strmHash.Item(DStudent.strm)

            DStudent.Sectionname = secClsHash.Item(DStudent.cls)

            DStudent.Photo = getPhoto(DStudent.ID)

            ' Every student shares the same array of three term notes.
            DStudent.Note = TA

            lstStudents.Add(DStudent)
        Next

#End Region

#Region "Choose template"

        Dim dd As String
        Dim ccls As Integer

        Dim template As String

        dd = Dlookup("rctx", "classesx", "clsx=" & cls & " AND ayx=" & CurrentAcadYear, False).ToString
        If dd = "" Then
            MessageBox.Show("No report template found for this class. Settings -> Report settings", "Report Template Error")
            Return
        End If

        ' rctx holds the template number. The implicit String-to-Integer conversion throws on a
        ' non-numeric value.
        ccls = dd
        If DynamicExams Then
            If comboBox2.SelectedIndex = 1 Then
                ' With dynamic exams each template owns a block of 100, and term reports use
                ' ccls*100 + term. Template 3, term 2 gives 302.
                ReportID = ccls * 100 + CurrentTerm
            ElseIf comboBox2.SelectedIndex <> 2 Then
                ' Sequence or weekly designs are offset by 20 inside the block, so template 3,
                ' sequence 5 gives 325. An annual selection leaves ReportID as it was.
                ReportID = ccls * 100 + 20 + CurrentSeq
            End If
        Else
            ' Non-dynamic template IDs give each template a block of 12 and each term 4 slots: two
            ' sequences, then the exam, then the term report. With ccls=2 and term 3 the term
            ' report is 12+4+8 = 24.
            If comboBox2.SelectedIndex = 1 Then
                ReportID = (ccls - 1) * 12 + 4 + (CurrentTerm - 1) * 4
            ElseIf comboBox2.SelectedIndex = 2 Then
                ' Annual designs sit outside the 12-per-template blocks, at 1000 plus the template
                ' number.
                ReportID = 1000 + ccls
            Else
                If exm Then
                    ' The exam is the third slot of its term's block, so ccls=2 and term 3 give
                    ' 12+3+8 = 23.
                    ReportID = (ccls - 1) * 12 + 3 + (CurrentTerm - 1) * 4
                Else
                    ' CurrentSeq - (2*term - 2) turns the sequence into 1 or 2 within its term.
                    ' With ccls=2 and term 3, sequence 5 gives 12+1+8 = 21 and sequence 6 gives
                    ' 22.
                    ReportID = (ccls - 1) * 12 + (CurrentSeq - ((2 * CurrentTerm) - 2)) + (CurrentTerm - 1) * 4
                End If
            End If
        End If

        'get report from db

        rc = New RCStructure

        template = LoadReportCardDesign(ReportID)
        If template = "" Then
            MsgBox("Custom Report Design Not Found." & vbCrLf & "Use standard Design or Create a design in 'Settings -> Report settings -> Report templates -> edit report'")
            Return
        End If

        rc.ReportFromString(template, False)

        ' General ranks are computed only when the design uses them, since GetGenAVG can prompt or
        ' open a progress dialog.
        If rc.HasGeneralEval() Then
            GetGeneralRangs(lstStudents)
        End If


        Dim StudentList As List(Of StudentRC) = New List(Of StudentRC)
        Dim i As Integer
        For i = 0 To lstStudents.Count - 1

            ' In batch PDF runs the selection comes from the StudentDT the caller set, where
            ' selected may hold True or 1.
            If StudentDT IsNot Nothing AndAlso BatchPdf Then
                Dim xV As New DataView(StudentDT)
                xV.RowFilter = String.Format("snum='{0}'", lstStudents(i).ID)
                Dim xDT As DataTable = xV.ToTable
                If xDT.Rows.Count > 0 Then
                    If xDT.Rows(0)("selected") = True OrElse xDT.Rows(0)("selected") = 1 Then
                        ' Enrolment is the number of students loaded, not the number selected.
                        lstStudents(i).Enrolment = lstStudents.Count
                        StudentList.Add(lstStudents(i))
                    End If
                End If
            ElseIf lstStudents(i).Selected Then
                lstStudents(i).Enrolment = lstStudents.Count
                StudentList.Add(lstStudents(i))
            End If
        Next

#End Region

        Using x As PrintReportCard = New PrintReportCard
            x.competencyBased = competencyBased
            If x.competencyBased Then
                x.forceOnePage = ForceCBAonOnePage("")
            End If

            If tempFile.Length > 0 Then
                x.generate_html = True
            End If

            x.preview = preview
            x.BatchPdf = BatchPdf
            x.Directory = PrintDirectory
            x.Landscape = rc.Landscape
            x.PrintReport(StudentList, rc, imList)

            If tempFile.Length > 0 Then
                x.jsonFile.SaveFile(tempFile)
            End If
        End Using

    End Sub

    Public Function getPhoto(ByVal snum As String) As String
        Dim rs As String = ""
        ' Photos are kept in a separate database named after db with "_pictures" appended.
        Dim constr As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
        Using l As TalneVel = New TalneVel(constr)
            Try
                l.SQL = "Select photo from students WHERE snum=@snum;"
                l.InitializeCommand()
                Dim snumParam = l.Command.CreateParameter()
                snumParam.ParameterName = "@snum"
                snumParam.Value = snum
                l.Command.Parameters.Add(snumParam)
                l.OpenConnection()
                l.DataReader = l.Command.ExecuteReader
                If l.DataReader.HasRows Then
                    l.DataReader.Read()
                    Try
                        Dim ImageData As Byte() = TryCast(l.DataReader("photo"), Byte())

                        If ImageData IsNot Nothing Then
                            Using ms = New IO.MemoryStream(ImageData)
                                ' Image.FromStream needs its stream for the image's whole
                                ' lifetime. Copying into a new Bitmap lets the MemoryStream be
                                ' disposed. With no row or no photo, "" is returned.
                                rs = ImageToBase64(New Bitmap(Image.FromStream(ms)), System.Drawing.Imaging.ImageFormat.Jpeg)
                            End Using
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error converting photo")
                    End Try
                End If
                l.DataReader.Close()
                l.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error getting photo")
            End Try
        End Using
        Return rs
    End Function

    ''' <summary>
    ''' Returns the staff name (tname) of the class master for the exact class, series and stream.
    ''' All three must match.
    ''' </summary>
    Function classmastername(v1 As Integer, v2 As Integer, v3 As Integer) As String
        Dim lm As String = "tname"
        Dim rm As String = "class_series, staff"
        Dim criteria As String = "class_master=tnum AND classes_id=" & v1 & " AND series_id=" & v2 & " AND streams_id=" & v3
        Return Dlookup(lm, rm, criteria, False)
    End Function

    ''' <summary>
    ''' An empty value gives False. Anything else goes through implicit conversion, so non-boolean
    ''' text throws.
    ''' </summary>
    Private Function CheckBol(ByVal v As Object) As Boolean

        If v.ToString = "" Then Return False

        Return v

    End Function

    ''' <summary>
    ''' Looks up a remark by the id in the first column. l is a language suffix, so "en" reads
    ''' remark_en. Returns "" when no row matches. DecDT is filled by PrintCustom.
    ''' </summary>
    Private Function Decision(ByVal id As String, ByVal l As String) As String
        Dim i As Integer

        For i = 0 To DecDT.Rows.Count - 1
            If DecDT.Rows(i).Item(0).ToString = id Then
                Return DecDT.Rows(i).Item("remark_" & l).ToString
            End If
        Next
        Return ""

    End Function

    Private Function GetSql(ByVal tm As Integer, ByVal yr As Integer, Optional ByVal AverageOfSequences As Boolean = False) As String

        Dim subavgsql As String = "(SELECT ROUND({0}, 2) FROM results WHERE registration_acadyears_id=@1 AND registration_students_snum=snum GROUP BY registration_students_snum) as Term" & tm & "Avg"
        Dim aosRes As String
        Dim dtAos As DataTable
        aosRes = "aos, s" & (2 * tm) - 1 & "w, s" & (2 * tm) & "w, e" & tm & "w"

        dtAos = New DataTable
        ' acadyears must return a row for CurrentAcadYear, because Rows(0) is read without a
        ' check.
        LoadDatatable2(dtAos, "SELECT " & aosRes & " FROM acadyears WHERE id = " & CurrentAcadYear)

        ' COALESCE takes the first weighting whose parts are all non-null, so a missing mark drops
        ' out and the remaining weights are renormalised. With weights 30,30,40, s1=12, s2 missing
        ' and ex1=14, the result is (12*30+14*40)/70 = 13.14.
        Dim a As String = "COALESCE((s1*{0} + s2*{1} + ex1*{2})/({0}+{1}+{2}), (s1*{0} + s2*{1})/({0}+{1}), (s1*{0} + ex1*{2})/({0}+{2}), (s2*{1} + ex1*{2})/({1}+{2}), s1, s2, ex1)"

        ' With aos on, each sequence and exam is first averaged across subjects by coefficient.
        ' The three results are then combined with the year weights from acadyears.
        If dtAos.Rows(0)("aos") = True Then
            a = String.Format(a, dtAos.Rows(0)(1), dtAos.Rows(0)(2), dtAos.Rows(0)(3))
            ' The replacement texts must not contain s1, s2 or ex1, or a later Replace would
            ' rewrite them.
            a = Replace(a, "s1", String.Format("ROUND(SUM(coef*seq{0})/SUM(if(seq{0} is null,0,coef)), 2)", (2 * tm) - 1))
            a = Replace(a, "s2", String.Format("ROUND(SUM(coef*seq{0})/SUM(if(seq{0} is null,0,coef)), 2)", 2 * tm))
            a = Replace(a, "ex1", String.Format("ROUND(SUM(coef*exam{0})/SUM(if(exam{0} is null,0,coef)), 2)", tm))
        Else
            'average of coefficients is not selected

            aosRes = "seq" & (2 * tm) - 1 & "percent, seq" & 2 * tm & "percent, ex" & tm & "percent"
            ' Without aos, each subject is combined with the class's percentages and the results
            ' are weighted by coef. The percentages come from the first subject offer of the
            ' class, which must exist.
            Dim dt As DataTable = New DataTable
            LoadDatatable2(dt, "SELECT " & aosRes & " FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND classes_id = " & cls & " LIMIT 1")

            a = String.Format(a, dt.Rows(0)("seq" & ((2 * tm) - 1) & "percent"), dt.Rows(0)("seq" & (2 * tm) & "percent"), dt.Rows(0)("ex" & tm & "percent"))
            a = Replace(a, "s1", "seq" & (2 * tm) - 1)
            a = Replace(a, "s2", "seq" & 2 * tm)
            a = Replace(a, "ex1", "exam" & tm)

            ' IF(... IS NULL, 0, coef) keeps subjects without a combined mark out of the divisor.
            ' Coefs 2 and 3 with marks 10 and none give 20/2 = 10.
            a = "SUM(" & a & "*coef)/SUM(if(" & a & " IS NULL, 0, coef))"

        End If
        subavgsql = String.Format(subavgsql, a)
        ' @1 is a text placeholder replaced in the SQL string, not a command parameter.
        subavgsql = Replace(subavgsql, "@1", yr)

        Return subavgsql

    End Function

    Private Function GetSqlPapers(ByVal tm As Integer, ByVal yr As Integer, Optional ByVal AverageOfSequences As Boolean = False) As String

        Dim subavgsql As String = "(SELECT {0} FROM results WHERE registration_acadyears_id=@1 AND registration_students_snum=snum GROUP BY registration_students_snum) as p" & tm & ""
        Dim aosRes As String
        Dim dtAos As DataTable
        aosRes = "aos, s" & (2 * tm) - 1 & "w, s" & (2 * tm) & "w, e" & tm & "w"

        dtAos = New DataTable
        LoadDatatable2(dtAos, "SELECT " & aosRes & " FROM acadyears WHERE id = " & CurrentAcadYear)

        Dim a As String = "COALESCE((s1*{0} + s2*{1} + ex1*{2})/({0}+{1}+{2}), (s1*{0} + s2*{1})/({0}+{1}), (s1*{0} + ex1*{2})/({0}+{2}), (s2*{1} + ex1*{2})/({1}+{2}), s1, s2, ex1)"

        If dtAos.Rows(0)("aos") = True Then
            a = String.Format(a, dtAos.Rows(0)(1), dtAos.Rows(0)(2), dtAos.Rows(0)(3))
            a = Replace(a, "s1", String.Format("ROUND(SUM(coef*seq{0})/SUM(if(seq{0} is null,0,coef)), 2)", (2 * tm) - 1))
            a = Replace(a, "s2", String.Format("ROUND(SUM(coef*seq{0})/SUM(if(seq{0} is null,0,coef)), 2)", 2 * tm))
            a = Replace(a, "ex1", String.Format("ROUND(SUM(coef*exam{0})/SUM(if(exam{0} is null,0,coef)), 2)", tm))
        Else
            'average of coefficients is not selected

            aosRes = "seq" & (2 * tm) - 1 & "percent, seq" & 2 * tm & "percent, ex" & tm & "percent"
            Dim dt As DataTable = New DataTable
            LoadDatatable2(dt, "SELECT " & aosRes & " FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND classes_id = " & cls & " LIMIT 1")

            a = String.Format(a, dt.Rows(0)("seq" & ((2 * tm) - 1) & "percent"), dt.Rows(0)("seq" & (2 * tm) & "percent"), dt.Rows(0)("ex" & tm & "percent"))
            a = Replace(a, "s1", "seq" & (2 * tm) - 1)
            a = Replace(a, "s2", "seq" & 2 * tm)
            a = Replace(a, "ex1", "exam" & tm)

            ' Without aos, the paper column counts subjects whose combined mark reaches _pm. With
            ' aos it holds the combined average instead.
            a = "SUM(IF(" & a & " >= " & _pm & ", 1, 0))"

        End If
        subavgsql = String.Format(subavgsql, a)
        subavgsql = Replace(subavgsql, "@1", yr)

        Return subavgsql

    End Function

    Private Function IsSelected(id As String) As Boolean
        Dim i As Integer
        For i = 0 To dataGridView1.Rows.Count - 1
            ' The first row with a matching registration number decides.
            If dataGridView1.Rows(i).Cells(1).Value.ToString = id Then
                Return dataGridView1.Rows(i).Cells(0).Value
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Only the first class of a run recomputes. GenAvg is not a member of this form, so an
    ''' existing table is reused when the user answers No.
    ''' </summary>
    Public Sub GetGenAVG()
        If firstClass Then
            If GenAvg.Columns.Count > 0 Then
                If MsgBox("Do you want to recalculate the general average?", vbYesNo) = MsgBoxResult.No Then
                    Return
                End If
            End If
            GenAvg = New DataTable

            Dim gl As Global_AVG_Peogress = New Global_AVG_Peogress()

            gl.BackColor = BackColor
            gl.ShowDialog(Me)
            GenAvg = gl.DT
            gl.Dispose()

        End If

    End Sub

    Public Sub GetGenAVGX()
        GenAvg = New DataTable

        Using l As TalneVel = New TalneVel
            Try
                Dim psql As String
                ' p1 to p3 count each student's countable subjects whose term average reaches _pm.
                ' annpaps adds the three.
                Dim _p1 As String = ", SUM(IF(" & TermAvgSQL(1) & " >= " & _pm & ",1,0)) AS p1"
                Dim _p2 As String = ", SUM(IF(" & TermAvgSQL(2) & " >= " & _pm & ",1,0)) AS p2"
                Dim _p3 As String = ", SUM(IF(" & TermAvgSQL(3) & " >= " & _pm & ",1,0)) AS p3"

                psql = "SELECT students_snum AS psnum" & _p1 & _p2 & _p3 & " FROM (" & results(CurrentAcadYear, "", 0, 0, 0, 0) & ") X INNER JOIN subjects ON (subj=subjects_id) WHERE countable = true AND ay=" & CurrentAcadYear & " GROUP BY students_snum"


                ' x - x + coef is coef when the term average exists and NULL otherwise.
                ' COALESCE(..., 0) therefore sums only the coefficients of subjects that have a
                ' mark.
                Dim _t1 As String = "SUM(" & TermAvgSQL(1) & "*coef)/SUM(COALESCE(" & TermAvgSQL(1) & "-" & TermAvgSQL(1) & "+coef, 0))"
                Dim _t2 As String = "SUM(" & TermAvgSQL(2) & "*coef)/SUM(COALESCE(" & TermAvgSQL(2) & "-" & TermAvgSQL(2) & "+coef, 0))"
                Dim _t3 As String = "SUM(" & TermAvgSQL(3) & "*coef)/SUM(COALESCE(" & TermAvgSQL(3) & "-" & TermAvgSQL(3) & "+coef, 0))"

                Dim _at1 As String = ", ROUND(" & _t1 & ",2) as t1"
                Dim _at2 As String = ", ROUND(" & _t2 & ",2) as t2"
                Dim _at3 As String = ", ROUND(" & _t3 & ",2) as t3"

                ' _n counts the terms that have an average and is the divisor of the annual mean.
                Dim _n As String = "(if(" & _t1 & " is null, 0, 1) + if(" & _t2 & " is null, 0, 1) + if(" & _t3 & " is null, 0, 1))"

                ' Missing terms add 0 and are left out of _n, so t1=12, t2 missing and t3=14 give
                ' 26/2 = 13. With no term at all the divisor is 0, which MySQL turns into NULL.
                Dim _ann As String = ", ROUND((COALESCE(" & _t1 & ", 0)+COALESCE(" & _t2 & ",0)+COALESCE(" & _t3 & ",0))/" & _n & ",2) as ann"

                ' Rows are ordered by class, series, stream and then annual average descending.
                l.SQL = "SELECT snum, sname, gender_id, cls, ser, strm, dob, pob" & _at1 & _at2 & _at3 & _ann & "," & _n & " as n, P.*, p1+p2+p3 AS annpaps FROM students INNER JOIN (" & results(CurrentAcadYear, "", 0, 0, 0, 0) & ") X ON (students.snum = students_snum) LEFT JOIN (" & psql & ") P ON (snum=P.psnum) WHERE ay=" & CurrentAcadYear & " GROUP BY snum ORDER BY cls ASC, ser ASC, strm ASC, ann DESC;"

                l.FillDataTable(GenAvg, False)

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read All Averages error")
            End Try
        End Using
    End Sub


    ''' <summary>
    ''' For each term key and annualAvg, GenSat ends with the number of GenAvg rows holding that
    ''' average, the same count for every student. GenAvg needs columns t1 to tNumTerm and ann.
    ''' </summary>
    Public Sub GetGeneralRangs(ByRef students As List(Of StudentRC))
        GetGenAVG()
        Dim n As Integer
        Dim c As Integer
        Dim d As Integer
        Dim i As Integer
        Dim s As String
        Dim s1 As String

        Dim v As Integer

        Try
            n = GenAvg.Rows.Count

            For c = 0 To students.Count - 1
                ' A student's general rank is one more than the number of averages above his own.
                Dim own As DataRow = GenAvg.Select("snum='" & Replace(students(c).ID, "'", "''") & "'").FirstOrDefault()
                For d = 0 To GenAvg.Rows.Count - 1

                    For i = 1 To NumTerm 'dynamic
                        s = "term" & i & "Avg"
                        If Not students(c).GenSat.ContainsKey(s) Then
                            students(c).GenSat.Add(s, 0)
                        End If
                        If Not students(c).GenRanks.ContainsKey(s) Then
                            students(c).GenRanks.Add(s, 0)
                        End If

                        If GenAvg.Rows.Item(d).Item("t" & i) IsNot DBNull.Value Then
                            students(c).GenSat(s) += 1
                            If own IsNot Nothing AndAlso own("t" & i) IsNot DBNull.Value AndAlso GenAvg.Rows.Item(d).Item("t" & i) > own("t" & i) Then students(c).GenRanks(s) += 1
                        End If
                    Next

                    s1 = "annualAvg"
                    If Not students(c).GenSat.ContainsKey(s1) Then
                        students(c).GenSat.Add(s1, 0)
                    End If
                    If Not students(c).GenRanks.ContainsKey(s1) Then
                        students(c).GenRanks.Add(s1, 0)
                    End If

                    If GenAvg.Rows.Item(d).Item("ann") IsNot DBNull.Value Then
                        students(c).GenSat(s1) += 1
                        If own IsNot Nothing AndAlso own("ann") IsNot DBNull.Value AndAlso GenAvg.Rows.Item(d).Item("ann") > own("ann") Then students(c).GenRanks(s1) += 1
                    End If
                Next
                For v = 1 To NumTerm 'dynamic
                    students(c).GenRanks("term" & v & "Avg") += 1
                Next
                students(c).GenRanks(s1) += 1
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error Getting General Ranks")
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes. The first gathers the class-wide min, max, sum and count per exam or
    ''' term and subject from every student. The second writes them into each student's subject
    ''' rows. Each row needs totals from all students, so the passes cannot be merged.
    ''' </summary>
    Private Sub GetExtremum(ByRef students As List(Of StudentRC))
        Try
            Dim examStats As Hashtable
            Dim sacIs As Hashtable
            Dim saIs As Hashtable
            Dim stIs As Hashtable

            examStats = New Hashtable
            sacIs = New Hashtable
            saIs = New Hashtable
            stIs = New Hashtable
            Dim exams As DataTable = getdatatable("SELECT id FROM exam", "", True, 0)


            Dim i As Integer '<- counter for students
            Dim NumSeq As Integer
            Dim NumTerms As Integer
            Dim j As Integer '<- counter for sequences/terms in subjectData
            Dim subjectID As Object

            Dim ExamObj As ExamClass

            Dim EId As Integer
            Dim e As Integer
            Dim val As Decimal
            Dim ExamObjAux As ExamClass
            Dim x As Integer
            Dim m As Integer
            Dim strAttr As String
            Dim ExamObjTerm As ExamClass

            For i = 0 To students.Count - 1

                NumSeq = 0
                NumTerms = 0
                ' Sequences are counted by probing seq1cAvg, seq2cAvg and so on until one is
                ' missing, so numbering must have no gaps.
                While students(i).Data.Columns.Contains("seq" & NumSeq + 1 & "cAvg")
                    NumSeq += 1
                End While

                While students(i).Data.Columns.Contains("term" & NumTerms + 1 & "cAvg")
                    NumTerms += 1
                End While

                For j = 0 To students(i).Data.Rows.Count - 1
                    subjectID = students(i).Data.Rows.Item(j).Item("subjectid")

                    If DynamicExams Then
                        For m = 0 To exams.Rows.Count - 1
                            EId = exams.Rows(m).Item(0)
                            If Not examStats.ContainsKey(EId) Then
                                examStats.Add(EId, New ExamClass)
                            End If
                            ExamObj = examStats(EId)

                            If Not ExamObj.smin.ContainsKey(subjectID) Then
                                ' 21 and -1 are sentinels outside the 0 to 20 mark range, so the
                                ' first real mark replaces them.
                                ExamObj.smin.Add(subjectID, 21)
                            End If
                            If Not ExamObj.smax.ContainsKey(subjectID) Then
                                ExamObj.smax.Add(subjectID, -1)
                            End If
                            If Not ExamObj.ssum.ContainsKey(subjectID) Then
                                ExamObj.ssum.Add(subjectID, 0)
                                ' scount is added together with ssum, so the two always hold the
                                ' same keys.
                                ExamObj.scount.Add(subjectID, 0)
                            End If

                            ' With dynamic exams, mark columns are named seq plus the exam id, not
                            ' a 1-based position.
                            If Decimal.TryParse(students(i).Data.Rows.Item(j).Item("seq" & EId).ToString, val) Then
                                If ExamObj.smin(subjectID) > val Then
                                    ExamObj.smin(subjectID) = val
                                End If

                                If ExamObj.smax(subjectID) < val Then
                                    ExamObj.smax(subjectID) = val
                                End If
                                ExamObj.ssum(subjectID) += val
                                ExamObj.scount(subjectID) += 1

                            End If

                        Next
                    Else
                        'append data to each subject in subject array by sequence

                        For e = 1 To NumSeq
                            If Not examStats.ContainsKey(e) Then
                                examStats.Add(e, New ExamClass)
                            End If

                            ExamObjAux = examStats(e)

                            If Not ExamObjAux.smin.ContainsKey(subjectID) Then
                                ExamObjAux.smin.Add(subjectID, 21)
                            End If
                            If Not ExamObjAux.smax.ContainsKey(subjectID) Then
                                ExamObjAux.smax.Add(subjectID, -1)
                            End If
                            If Not ExamObjAux.ssum.ContainsKey(subjectID) Then
                                ExamObjAux.ssum.Add(subjectID, 0)
                                ExamObjAux.scount.Add(subjectID, 0)
                            End If

                            If Decimal.TryParse(students(i).Data.Rows.Item(j).Item("seq" & e).ToString, val) Then
                                If ExamObjAux.smin(subjectID) > val Then
                                    ExamObjAux.smin(subjectID) = val
                                End If

                                If ExamObjAux.smax(subjectID) < val Then
                                    ExamObjAux.smax(subjectID) = val
                                End If
                                ExamObjAux.ssum(subjectID) += val
                                ExamObjAux.scount(subjectID) += 1

                            End If

                        Next
                    End If

                    For e = 1 To NumTerms
                        ' x selects the table: 1 is exam, 2 is term (column termNAvg), 3 is quiz.
                        For x = 1 To 3
                            ExamObjTerm = Nothing
                            strAttr = ""
                            Select Case x
                                Case 1
                                    strAttr = "exam"
                                    If Not saIs.ContainsKey(e) Then
                                        saIs.Add(e, New ExamClass)
                                    End If
                                    ExamObjTerm = saIs(e)
                                Case 2
                                    strAttr = "term"
                                    If Not stIs.ContainsKey(e) Then
                                        stIs.Add(e, New ExamClass)
                                    End If
                                    ExamObjTerm = stIs(e)
                                Case 3

                                    strAttr = "quiz"
                                    If Not sacIs.ContainsKey(e) Then
                                        sacIs.Add(e, New ExamClass)
                                    End If
                                    ExamObjTerm = sacIs(e)

                            End Select


                            If Not ExamObjTerm.smin.ContainsKey(subjectID) Then
                                ExamObjTerm.smin.Add(subjectID, 21)
                            End If
                            If Not ExamObjTerm.smax.ContainsKey(subjectID) Then
                                ExamObjTerm.smax.Add(subjectID, -1)
                            End If
                            If Not ExamObjTerm.ssum.ContainsKey(subjectID) Then
                                ExamObjTerm.ssum.Add(subjectID, 0)
                                ExamObjTerm.scount.Add(subjectID, 0)
                            End If
                            Dim str As String

                            str = strAttr & e
                            If strAttr = "term" Then
                                str = str & "Avg"
                            End If

                            ' Columns missing from the data are skipped, but the entry is still
                            ' created so the second pass finds it.
                            If students(i).Data.Columns.Contains(str) Then

                                If Decimal.TryParse(students(i).Data.Rows.Item(j).Item(str).ToString, val) Then
                                    If ExamObjTerm.smin(subjectID) > val Then
                                        ExamObjTerm.smin(subjectID) = val
                                    End If

                                    If ExamObjTerm.smax(subjectID) < val Then
                                        ExamObjTerm.smax(subjectID) = val
                                    End If
                                    ExamObjTerm.ssum(subjectID) += val
                                    ExamObjTerm.scount(subjectID) += 1
                                End If
                            End If
                        Next
                    Next

                Next
            Next

            For i = 0 To students.Count - 1

                NumSeq = 0
                NumTerms = 0
                While students(i).Data.Columns.Contains("seq" & NumSeq + 1 & "cAvg")
                    NumSeq += 1
                End While

                While students(i).Data.Columns.Contains("term" & NumTerms + 1 & "cAvg")
                    NumTerms += 1
                End While


                For j = 0 To students(i).Data.Rows.Count - 1

                    subjectID = students(i).Data.Rows.Item(j).Item("subjectid")
                    ExamObj = Nothing


                    If DynamicExams Then
                        For m = 0 To exams.Rows.Count - 1
                            EId = exams.Rows(m).Item(0)
                            ExamObj = examStats(EId)
                            ' A min still above 20 or a max below 0 means nobody had a mark, so
                            ' DBNull is written instead. Marks 8, 15 and blank give min 8, max 15
                            ' and a class average of 11.5.
                            students(i).Data.Rows(j).Item("seq" & EId & "Min") = IIf(ExamObj.smin(subjectID) > 20, DBNull.Value, ExamObj.smin(subjectID))
                            students(i).Data.Rows(j).Item("seq" & EId & "Max") = IIf(ExamObj.smax(subjectID) < 0, DBNull.Value, ExamObj.smax(subjectID))

                            students(i).Data.Rows(j).Item("seq" & EId & "cAvg") = IIf(ExamObj.scount(subjectID) > 0, RoundAZ(ExamObj.ssum(subjectID) / ExamObj.scount(subjectID), 2), DBNull.Value)
                        Next
                    Else
                        For x = 1 To NumSeq
                            ExamObj = examStats(x)
                            students(i).Data.Rows(j).Item("seq" & x & "Min") = IIf(ExamObj.smin(subjectID) > 20, DBNull.Value, ExamObj.smin(subjectID))
                            students(i).Data.Rows(j).Item("seq" & x & "Max") = IIf(ExamObj.smax(subjectID) < 0, DBNull.Value, ExamObj.smax(subjectID))

                            students(i).Data.Rows(j).Item("seq" & x & "cAvg") = IIf(ExamObj.scount(subjectID) > 0, RoundAZ(ExamObj.ssum(subjectID) / ExamObj.scount(subjectID), 2), DBNull.Value)
                        Next
                    End If
                    For x = 1 To NumTerms
                        ExamObj = sacIs(x)
                        ' Quiz columns are optional here, but exam and term columns must exist.
                        If students(i).Data.Columns.Contains("quiz" & x & "Min") Then
                            students(i).Data.Rows(j).Item("quiz" & x & "Min") = IIf(ExamObj.smin(subjectID) > 20, DBNull.Value, ExamObj.smin(subjectID))
                            students(i).Data.Rows(j).Item("quiz" & x & "Max") = IIf(ExamObj.smax(subjectID) < 0, DBNull.Value, ExamObj.smax(subjectID))

                            students(i).Data.Rows(j).Item("quiz" & x & "cAvg") = IIf(ExamObj.scount(subjectID) > 0, RoundAZ(ExamObj.ssum(subjectID) / ExamObj.scount(subjectID), 2), DBNull.Value)
                        End If

                        ExamObj = saIs(x)
                        students(i).Data.Rows(j).Item("exam" & x & "Min") = IIf(ExamObj.smin(subjectID) > 20, DBNull.Value, ExamObj.smin(subjectID))
                        students(i).Data.Rows(j).Item("exam" & x & "Max") = IIf(ExamObj.smax(subjectID) < 0, DBNull.Value, ExamObj.smax(subjectID))

                        students(i).Data.Rows(j).Item("exam" & x & "cAvg") = IIf(ExamObj.scount(subjectID) > 0, RoundAZ(ExamObj.ssum(subjectID) / ExamObj.scount(subjectID), 2), DBNull.Value)

                        ExamObj = stIs(x)
                        students(i).Data.Rows(j).Item("term" & x & "Min") = IIf(ExamObj.smin(subjectID) > 20, DBNull.Value, ExamObj.smin(subjectID))
                        students(i).Data.Rows(j).Item("term" & x & "Max") = IIf(ExamObj.smax(subjectID) < 0, DBNull.Value, ExamObj.smax(subjectID))

                        students(i).Data.Rows(j).Item("term" & x & "cAvg") = IIf(ExamObj.scount(subjectID) > 0, RoundAZ(ExamObj.ssum(subjectID) / ExamObj.scount(subjectID), 2), DBNull.Value)

                    Next

                Next

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error getting Extremum")
        End Try
    End Sub

    Public Sub RadioButton1CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Public Sub RadioButton1Click(sender As Object, e As EventArgs)
        SessionSelect()
    End Sub


    Public Sub RadioButton2Click(sender As Object, e As EventArgs)
        SessionSelect()
    End Sub

    Public Sub Label1Click(sender As Object, e As EventArgs)

        Dim smsForm As SMS = New SMS()
        smsForm.richTextBox1.Text = label1.Text
        smsForm.ShowDialog()
        If smsForm.ok Then
            msg = smsForm.richTextBox1.Text
            label1.Text = msg
            ' Saved for the current term and passed to terminal reports as GenSms.
            TermNote(CurrentTerm, msg)
        End If
        smsForm.Dispose()
    End Sub

#End Region


    ''' <summary>
    ''' Generation runs on a background thread while the upload dialog is modal. When the upload
    ''' reports OK, the thread is aborted.
    ''' </summary>
    Public Sub Button9Click(sender As Object, e As EventArgs)
        Generating = True
        Dim runThread As Threading.Thread = New Threading.Thread(AddressOf generate)
        Dim upload As UploadReportCards
        Dim fileName As String
        Dim mainDir As String
        Dim outFile As String

        runThread.IsBackground = True
        runThread.Start()
        fileName = "{0}_{1}_{2}_{3}_{4}_{5}"

        If comboBox2.SelectedIndex = 1 Then
            cseq = 0
        Else
            cseq = CurrentSeq
        End If

        ' This name must match the one generate builds: year_term_cls_ser_strm_cseq, e.g.
        ' 5_2_3_1_0_0_data.json. cseq is 0 for terminal reports.
        fileName = String.Format(fileName, CurrentAcadYear, CurrentTerm, cls, ser, strm, cseq)
        mainDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SIMS\reports\" & OnlineCode & "\"
        outFile = mainDir & fileName & "_data.json"

        upload = New UploadReportCards
        upload.cls = cls : upload.ser = ser : upload.strm = strm
        If comboBox2.SelectedIndex = 1 Then
            upload.cseq = 0
        Else
            upload.cseq = CurrentSeq
        End If

        upload.fn = outFile
        upload.ShowDialog(Me)
        If upload.OK Then
            runThread.Abort()
        End If
        upload.Dispose()


    End Sub

    ''' <summary>
    ''' The meta file keeps the generation time and sequence, so a second run asks before
    ''' overwriting. Generating is set to False only on the custom-design path.
    ''' </summary>
    Public Sub generate()

        If CustomRC("") Then
            Dim mainDir As String

            Dim imList As List(Of Image) = New List(Of Image)
            Dim fileName As String = "{0}_{1}_{2}_{3}_{4}_{5}"

            fileName = String.Format(fileName, CurrentAcadYear, CurrentTerm, cls, ser, strm, cseq)
            mainDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SIMS\reports\" & OnlineCode & "\"

            If Not IO.Directory.Exists(mainDir) Then
                IO.Directory.CreateDirectory(mainDir)
            End If

            Dim outFile As String = mainDir & fileName & "_data.json"

            Dim metaFile As String = mainDir & fileName & "_meta.json"
            Dim doGenerate As Boolean = True
            Dim gdate As String

            gdate = Format(Date.Now, "dd/MM/yyyy hh:mm tt")

            If IO.File.Exists(metaFile) Then

                Dim content As String = IO.File.ReadAllText(metaFile)

                Dim i As Object = (New JSON3).Decode(content)

                gdate = CStr(i("gdate"))

                If MsgBox("Report card already generated on [" & gdate & "]. Do you want to regenerate?", vbYesNo) = MsgBoxResult.No Then
                    doGenerate = False
                End If
            End If

            If doGenerate Then
                PrintCustom(True, imList, outFile)
                gdate = Format(Date.Now, "dd/MM/yyyy hh:mm tt")
                Dim he As Hashtable = New Hashtable
                he.Add("gdate", gdate)
                he.Add("seq", cseq)
                Dim j As String = (New JSON3).Encode(he, 3, False)
                IO.File.WriteAllText(metaFile, j)
            End If
            Generating = False

        Else
            MsgBox("This option is only available for custom report design")
        End If

    End Sub


    Public Sub Button10Click(sender As Object, e As EventArgs)

        ' The second Show places the menu above button1, with its bottom edge at the button's top.
        contextMenuStrip1.Show(button1, New Point(0, button1.Height))
        contextMenuStrip1.Show(button1, New Point(0, -1 * contextMenuStrip1.Height))

    End Sub

    Public Sub PrintToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button1Click(Nothing, Nothing)
    End Sub


    Public Sub PrintToPDFToolStripMenuItemClick(sender As Object, e As EventArgs)
        BatchPdf = True
        If CustomRC("") Then
            PrintCustom()
        Else
            printReport(False)
        End If
        BatchPdf = False ' later Print and Preview go to the printer again
        ' Opens the output folder once printing returns.
        Try
            Process.Start(PrintDirectory)
        Catch ex As Exception  ' Mono opens no folder without a desktop's opener: the PDF's folder is named instead
            MessageBox.Show(ex.Message & vbCrLf & PrintDirectory, "Error opening directory")
        End Try
    End Sub


    Public Sub GroupBox1Enter(sender As Object, e As EventArgs)

    End Sub


    Public Sub CheckBox15Click(sender As Object, e As EventArgs)
        ForceCBAonOnePage(checkBox15.Checked)
    End Sub


    Public Sub CheckBox6CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Windows Forms timers tick on the UI thread, so the grid can be filled here once loading
    ''' ends.
    ''' </summary>
    Public Sub Timer1Tick(sender As Object, e As EventArgs)
        If Not MarksCalculator.Loading Then
            timer1.Enabled = False
            LoadingPanel.Visible = False
            DisplayPrelist()
        End If
    End Sub

    Public Sub ComboBox2SelectionChangeCommitted(sender As Object, e As EventArgs)
        ' Redisplays without a new query, reading the chosen period's columns from the data
        ' already loaded.
        DisplayPrelist()
    End Sub

    Public Sub CheckBox1Click(sender As Object, e As EventArgs)
        RemoveNullStudents = checkBox1.Checked
        ShowOnlyStudentsSat(RemoveNullStudents)
        ' Reloads because rows trimmed earlier are gone from MarksCalculator.
        LoadPreList()

    End Sub

    Public Sub CheckBox2Click(sender As Object, e As EventArgs)
        RemoveNullSubjects = checkBox2.Checked
        ' The stored setting is the inverse of the box: checked means not all subjects go on the
        ' mastersheet. The load reads it the same way.
        AllSubjectsOnMastersheet(Not RemoveNullSubjects)
        LoadPreList()

    End Sub

    ''' <summary>
    ''' Holds the running min, max, count and sum per subject id for one exam, term or quiz.
    ''' </summary>
    Public Class ExamClass
        Public smin As Hashtable
        Public smax As Hashtable
        Public scount As Hashtable
        Public ssum As Hashtable

        Public Sub New()
            smin = New Hashtable
            smax = New Hashtable
            scount = New Hashtable
            ssum = New Hashtable
        End Sub
    End Class

End Class
