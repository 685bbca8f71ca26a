' Wires the class list's context menu and print menu items to dialogs and report printers. Most
' handlers read the class, series and stream ids from subitems 4, 5 and 6 of a listView3 row, or
' from class_series rows, and pass them to a form or report object that is shown or printed and
' then disposed. Master sheets first go through a Ranking_Level dialog, whose OK, lab and sb
' values decide whether printing happens and feed the sheet printer that the annual flag selects.
' Class lists, booklet covers and Carte_Scolaire_Classes exports take "class-series-stream"
' strings. ContextMenuStrip2Opening sets item state from SecurityVal entries and from whether the
' right-click landed on a selected row.
Partial Public Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Prints a master sheet for one class only, the first selected row. Seq, ann and mock go both
    ''' to the Ranking_Level dialog and to the sheet printer. The mock and premock handlers call
    ''' this with Seq False and mock 2 or 1; the default mock of 0 is what other callers get.
    ''' </summary>
    Public Sub PrintMasterSheet(Seq As Boolean, Optional ann As Boolean = False,
                                Optional mock As Integer = 0)

        ' Rows are scanned in index order, and the Exit For after the With block stops the loop
        ' once the first selected row is handled.
        For i As Integer = 0 To listView3.Items.Count - 1
            If listView3.Items(i).Selected = True Then
                With listView3.Items(i)
                    ' Declared outside the Try so that the Catch block can still dispose the
                    ' dialog if an exception is thrown after it is created.
                    Dim sg As Ranking_Level = Nothing
                    Try
                        Dim prev As Boolean = False

                        If prev = True And Seq = False Then
                            Dim tsts = New TerminalStats
                            Dim pass = tsts.OK
                            tsts.Dispose()
                        End If

                        ' CInt throws when a subitem is not numeric text; the Catch below reports
                        ' that in a message box and ends the call without printing.
                        sg = New Ranking_Level
                        sg.Ann = ann
                        sg.seq = Seq
                        sg.mock = mock
                        sg.cls = CInt(.SubItems(4).Text)
                        sg.ser = CInt(.SubItems(5).Text)
                        sg.strm = CInt(.SubItems(6).Text)

                        ' The dialog is modal, so its OK, lab and sb values are final when
                        ' ShowDialog returns; they are read after this and before Dispose.
                        sg.ShowDialog(Me)
                        ' A cancelled dialog disposes itself here and leaves the loop, so nothing
                        ' is printed for any row.
                        If sg.OK = False Then
                            sg.Dispose()
                            Exit For
                        End If

                        prev = False

                        If prev = True Then
                            Using master As New Printting.XMasterSheet
                                master.AcadYear = CurrentAcadYear
                                master.cterm = CurrentTerm
                                master.seq = Seq
                                master.ann = ann
                                master.sos = prev
                                master.cls = CInt(.SubItems(4).Text)
                                master.ser = CInt(.SubItems(5).Text)
                                master.strm = CInt(.SubItems(6).Text)
                                master.preview = True
                                master.sb = sg.sb
                                master.DocLabel = sg.lab
                                master.PrintMasterSheet(CInt(
                                    ReportSettingsData("rankmode", master.cls, 3)))
                            End Using
                        Else

                            ' With ann set, the annual printer is used; otherwise the standard
                            ' MasterSheet is used, which also takes mock and seq.
                            Dim anndt = New DataTable
                            If ann = True Then

                                ' Reads the acadyears row for CurrentAcadYear; if no row matches,
                                ' Rows(0) throws and the Catch shows the message instead of
                                ' printing.
                                LoadDatatable2(anndt,
                                               "SELECT aos, aot FROM acadyears " &
                                               "WHERE id = " & CurrentAcadYear)
                                If anndt.Rows(0)("aot") = True Then

                                End If

                                ' The annual sheet gets the dialog's label and sb value. The rank
                                ' mode passed to PrintMasterSheet comes from the "rankmode" report
                                ' setting for this class.
                                Using mster As New AnnualMasterSheet
                                    mster.cls = CInt(.SubItems(4).Text)
                                    mster.ser = CInt(.SubItems(5).Text)
                                    mster.strm = CInt(.SubItems(6).Text)
                                    mster.preview = True
                                    mster.DocLabel = sg.lab
                                    mster.sb = sg.sb
                                    mster.PrintMasterSheet(CInt(
                                        ReportSettingsData("rankmode", mster.cls, 3)))
                                End Using

                            Else
                                ' Unlike the annual sheet, this printer is not given sg.sb.
                                Using mster As New MasterSheet
                                    mster.cls = CInt(.SubItems(4).Text)
                                    mster.ser = CInt(.SubItems(5).Text)
                                    mster.strm = CInt(.SubItems(6).Text)
                                    mster.mock = mock
                                    mster.seq = Seq
                                    mster.preview = True
                                    mster.DocLabel = sg.lab
                                    ' img is passed as Nothing to the two-argument
                                    ' PrintMasterSheet overload.
                                    Dim img As List(Of Byte()) = Nothing
                                    mster.PrintMasterSheet(CInt(
                                        ReportSettingsData("rankmode", mster.cls, 3)),
                                                           img)
                                End Using
                            End If

                        End If
                        ' Disposes on the success path; the Catch handles disposal when an
                        ' exception is thrown.
                        sg.Dispose()

                    Catch ex As Exception
                        If sg IsNot Nothing Then sg.Dispose()
                        MsgBox(ex.Message)
                    End Try
                End With
                Exit For
            End If
        Next
    End Sub

#Region " Terminal Stats"

    ''' <summary>
    ''' Uses the ind field as the row index instead of scanning Selected, so when ind is -1 nothing
    ''' is printed and no message appears. Settings are copied to a PrintSummary, which previews and
    ''' is disposed by Using.
    ''' </summary>
    Private Sub PrintStat(all As Boolean, sessionType As Integer)
        If ind > -1 Then
            Try
                With Me.listView3.Items(ind)

                    Using f As New PrintSummary
                        f.all = all
                        f.sesstype = sessionType
                        f.cls = CInt(.SubItems(4).Text)
                        f.ser = CInt(.SubItems(5).Text)
                        f.strm = CInt(.SubItems(6).Text)
                        f.preview = True
                        f.PrintSummary()
                    End Using

                End With


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub


    Sub PrintSpreadsheetToolStripMenuItemClick(sender As Object, e As EventArgs)


    End Sub

    Sub PerClassToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

    Sub PerSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

    Sub ExportPicturesToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

#End Region


    Sub ForSelectedClassToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintReportCard()
    End Sub

    Sub EditToolStripMenuItem1Click(sender As Object, e As EventArgs)
        EditClass(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Runs each time the menu opens. SecurityVal entries 29 to 36 each gate one group of items: 29
    ''' add class or stream, 30 edit, 31 delete, 32 subject list, 33 broadsheet, 34 unsubmitted
    ''' marks, 35 class council, and 36 all six print items together.
    ''' </summary>
    Sub ContextMenuStrip2Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If SecurityVal(29) = True Then
            addClassToolStripMenuItem.Enabled = True
            addStreamToolStripMenuItem.Visible = True
        Else
            addClassToolStripMenuItem.Enabled = False
            addStreamToolStripMenuItem.Visible = False
        End If
        If SecurityVal(30) Then
            editToolStripMenuItem1.Enabled = True
        Else
            editToolStripMenuItem1.Enabled = False
        End If
        If SecurityVal(31) Then
            deleteToolStripMenuItem1.Enabled = True
        Else
            deleteToolStripMenuItem1.Enabled = False
        End If
        If SecurityVal(32) Then
            viewEditSubjectListToolStripMenuItem.Enabled = True
        Else
            viewEditSubjectListToolStripMenuItem.Enabled = False
        End If
        If SecurityVal(33) Then
            viewEditBroadsheetToolStripMenuItem.Enabled = True
        Else
            viewEditBroadsheetToolStripMenuItem.Enabled = False
        End If
        If SecurityVal(34) Then
            viewUnsubmittedMarksToolStripMenuItem.Enabled = True
        Else
            viewUnsubmittedMarksToolStripMenuItem.Enabled = False
        End If
        If SecurityVal(35) Then
            Class_Council_toolStripMenuItem.Enabled = True
        Else
            Class_Council_toolStripMenuItem.Enabled = False
        End If
        If SecurityVal(36) Then
            printClassListToolStripMenuItem1.Enabled = True
            printReportCardToolStripMenuItem.Enabled = True
            printSubjectListToolStripMenuItem.Enabled = True
            printResultSummaryToolStripMenuItem.Enabled = True
            printMasterSheetToolStripMenuItem.Enabled = True
            broadSheetToolStripMenuItem.Enabled = True
        Else
            printClassListToolStripMenuItem1.Enabled = False
            printReportCardToolStripMenuItem.Enabled = False
            printSubjectListToolStripMenuItem.Enabled = False
            printResultSummaryToolStripMenuItem.Enabled = False
            printMasterSheetToolStripMenuItem.Enabled = False
            broadSheetToolStripMenuItem.Enabled = False
        End If

        'Used when the user right click and the item is already selected
        Dim pt As Point = Me.listView3.PointToClient(MousePosition)
        ' m becomes True only when the cursor, converted to listView3 client coordinates, lies
        ' inside the bounds of an item that is already selected.
        Dim m As Boolean = False

        ' A click on an unselected row, or on empty space, leaves m False even when other rows are
        ' selected.
        For i = 0 To Me.listView3.Items.Count - 1
            Dim item = Me.listView3.Items(i)
            If item.Bounds.Contains(pt) = True And
                item.Selected = True Then
                m = True
                Exit For
            End If
        Next

        ' This loop overwrites every Visible flag set earlier, including addStream's. Permission
        ' 29 then reaches addStream only through the Enabled line below.
        If m = True Then
            For i = 0 To Me.contextMenuStrip2.Items.Count - 1
                Me.contextMenuStrip2.Items(i).Visible = True
            Next
        Else
            For i = 0 To Me.contextMenuStrip2.Items.Count - 1
                Me.contextMenuStrip2.Items(i).Visible = False
            Next
        End If

        ' Adding a stream needs both a right-click on a selected row and permission 29.
        Me.addStreamToolStripMenuItem.Enabled = m AndAlso SecurityVal(29) = True
        ' These Visible assignments come after the show/hide loop, so these items stay visible
        ' even when the click missed a selected row. Their Enabled state still follows the
        ' SecurityVal checks above.
        viewUnsubmittedMarksToolStripMenuItem.Visible = True
        showHideClassesToolStripMenuItem.Visible = True

        addClassToolStripMenuItem.Visible = True
        ' Visibility follows DynamicExams alone, whatever the hit-test result was.
        sequenceSisciplinaryRecordsToolStripMenuItem.Visible = DynamicExams
    End Sub


#Region "Term 3"


    Sub Send_reportcard_StripMenuItem1Click(sender As Object, e As EventArgs)

    End Sub

    Sub SequenceToolStripMenuItem4Click(sender As Object, e As EventArgs)
        PrintSubjectStat(1)
    End Sub

    Sub TerminalToolStripMenuItem4Click(sender As Object, e As EventArgs)
        PrintSubjectStat(2)
    End Sub

    Sub AnnualToolStripMenuItem4Click(sender As Object, e As EventArgs)
        PrintSubjectStat(3)
    End Sub

    ''' <summary>
    ''' sessiontype is 1, 2 or 3 from the sequence, terminal and annual handlers above; it is passed
    ''' to Select_Subject as stype before the dialog is shown.
    ''' </summary>
    Private Sub PrintSubjectStat(sessiontype As Integer)
        Dim sst = New Select_Subject
        sst.stype = sessiontype
        sst.ShowDialog(Me)
        sst.Dispose()
    End Sub

    Sub StudentResultSummaryToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim ResultSummary = New StudentResultSummary
        ResultSummary.ShowDialog(Me)
        ResultSummary.Dispose()
    End Sub

    ''' <summary>
    ''' Consolidated statistics for all classes; these do not depend on the list selection. The
    ''' three handlers differ only in StatType: "Seq", "Term" or "Ann".
    ''' </summary>
    Sub SequenceToolStripMenuItem6Click(sender As Object, e As EventArgs)
        Using pSt As New PrintStatistics
            pSt.preview = True
            pSt.All = True
            pSt.Consolidated = True
            pSt.StatType = "Seq"
            pSt.PrintStat()
        End Using
    End Sub

    Sub TerminalToolStripMenuItem5Click(sender As Object, e As EventArgs)
        Using pSt As New PrintStatistics
            pSt.preview = True
            pSt.All = True
            pSt.Consolidated = True
            pSt.StatType = "Term"
            pSt.PrintStat()
        End Using
    End Sub

    Sub AnnualToolStripMenuItem5Click(sender As Object, e As EventArgs)
        Using pSt As New PrintStatistics
            pSt.preview = True
            pSt.All = True
            pSt.Consolidated = True
            pSt.StatType = "Ann"
            pSt.PrintStat()
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Opens the subjects panel with VP set to True; Button51Click opens the same panel with VP
    ''' left at its default.
    ''' </summary>
    Sub Button50Click(sender As Object, e As EventArgs)
        Dim fm = New Subjects_panel
        fm.VP = True
        fm.ShowDialog(Me)
        fm.Dispose()
    End Sub

    Sub Button51Click(sender As Object, e As EventArgs)
        Dim fm = New Subjects_panel
        fm.ShowDialog(Me)
        fm.Dispose()
    End Sub


    ''' <summary>
    ''' Collects every selected row, not just the first, as "class-series-stream" strings. For
    ''' example, a row with subitems 4, 2 and 1 becomes "4-2-1". The dialog opens only when at least
    ''' one row is selected.
    ''' </summary>
    Sub ForSelectedClassToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Try
            Dim CLasses As New List(Of String)
            For i As Integer = 0 To listView3.Items.Count - 1
                If listView3.Items(i).Selected = True Then
                    With listView3.Items(i)

                        Dim cls As String = String.Format("{0}-{1}-{2}", .SubItems(4).Text,
                        .SubItems(5).Text, .SubItems(6).Text)
                        CLasses.Add(cls)
                    End With
                End If
            Next
            If CLasses.Count > 0 Then
                Dim cco = New Print_Class_List
                cco.classes = CLasses
                cco.ShowDialog(Me)
                cco.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same strings from all class_series rows whose class has sections_id equal to sch.
    ''' There is no count check, so the dialog opens with an empty list when the section has no
    ''' classes.
    ''' </summary>
    Sub ForAllClassInCurrentSectionToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim Dt As DataTable
        Dt = getdatatable("SELECT classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes_id=id) " &
            "WHERE sections_id=" & sch, "", True, 0)
        Dim CLasses As New List(Of String)
        For i As Integer = 0 To Dt.Rows.Count - 1
            Dim cls As String = String.Format("{0}-{1}-{2}", Dt.Rows(i)("classes_id"),
                                              Dt.Rows(i)("series_id"), Dt.Rows(i)("streams_id"))
            CLasses.Add(cls)
        Next

        Dim cco = New Print_Class_List
        cco.classes = CLasses
        cco.ShowDialog(Me)
        cco.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the section version but with no filter, so every class_series row in the school is
    ''' included.
    ''' </summary>
    Sub ForAllClassesInWholeSchoolToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim Dt As DataTable
        Dt = getdatatable("SELECT classes_id, series_id, streams_id FROM class_series", "", True, 0)
        Dim CLasses As New List(Of String)
        For i As Integer = 0 To Dt.Rows.Count - 1
            Dim cls As String = String.Format("{0}-{1}-{2}", Dt.Rows(i)("classes_id"),
                                              Dt.Rows(i)("series_id"), Dt.Rows(i)("streams_id"))
            CLasses.Add(cls)
        Next

        Dim cco = New Print_Class_List
        cco.classes = CLasses
        cco.ShowDialog(Me)
        cco.Dispose()
    End Sub

    ''' <summary>
    ''' Booklet covers for the selected rows. BookletCoverOptions starts from the stored
    ''' BookLetCoverOnA4 value and saves the user's choice back only when OK is True.
    ''' </summary>
    Sub ForSelectedClassToolStripMenuItem2Click(sender As Object, e As EventArgs)

        Try
            Dim CLasses As New List(Of String)
            For i As Integer = 0 To listView3.Items.Count - 1
                If listView3.Items(i).Selected = True Then
                    With listView3.Items(i)

                        Dim cls As String = String.Format("{0}-{1}-{2}", .SubItems(4).Text,
                        .SubItems(5).Text, .SubItems(6).Text)
                        CLasses.Add(cls)
                    End With
                End If
            Next
            If CLasses.Count > 0 Then
                Dim cco = New BookletCoverOptions
                cco.isA4 = BookLetCoverOnA4
                cco.ShowDialog(Me)
                ' cco is disposed only after PrintReport finishes, because backImage is taken from
                ' the dialog's pictureBox2.Image.
                If cco.OK = True Then
                    BookLetCoverOnA4 = cco.isA4
                    Using brep = New ReportBookletCover
                        brep.ClassesList = CLasses
                        brep.isA4 = cco.isA4
                        brep.preview = cco.preview
                        brep.backImage = cco.pictureBox2.Image
                        brep.PrintReport()
                    End Using
                End If
                cco.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Section-wide version of the booklet cover flow; it uses the same class_series query as the
    ''' section class list.
    ''' </summary>
    Sub ForAllClassesInSectionToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            Dim Dt As DataTable
            Dt = getdatatable("SELECT classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes_id=id) " &
            "WHERE sections_id=" & sch, "", True, 0)
            Dim CLasses As New List(Of String)
            For i As Integer = 0 To Dt.Rows.Count - 1
                Dim cls As String = String.Format("{0}-{1}-{2}", Dt.Rows(i)("classes_id"),
                                                  Dt.Rows(i)("series_id"), Dt.Rows(i)("streams_id"))
                CLasses.Add(cls)
            Next
            If CLasses.Count > 0 Then
                Dim cco = New BookletCoverOptions
                cco.isA4 = BookLetCoverOnA4
                cco.ShowDialog(Me)
                If cco.OK = True Then
                    BookLetCoverOnA4 = cco.isA4

                    Using brep = New ReportBookletCover
                        brep.ClassesList = CLasses
                        brep.isA4 = cco.isA4
                        brep.preview = cco.preview
                        brep.backImage = cco.pictureBox2.Image
                        brep.PrintReport()
                    End Using
                End If
                cco.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub SummaryToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim un = New UnSubmittedMarks2
        un.ShowDialog(Me)
        un.Dispose()
    End Sub

    ''' <summary>
    ''' mock 2 marks mock results and premock passes 1; both print with Seq False.
    ''' </summary>
    Sub MockResultsToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintMasterSheet(False, mock:=2)
    End Sub

    ''' <summary>
    ''' Both this handler and ForAllClassesToolStripMenuItem2Click open Batch_Print, owned by the
    ''' containing form rather than the panel.
    ''' </summary>
    Sub PrintSubjectHonoursRollToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim bp = New Batch_Print
        bp.ShowDialog(Me.FindForm)
        bp.Dispose()
    End Sub

    Sub PrintSyllabusCoverageClick(sender As Object, e As EventArgs)

    End Sub

    Sub ForAllClassesToolStripMenuItem2Click(sender As Object, e As EventArgs)
        Dim bp = New Batch_Print
        bp.ShowDialog(Me.FindForm)
        bp.Dispose()
    End Sub

    Sub PremockResultsToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintMasterSheet(False, mock:=1)
    End Sub


    ''' <summary>
    ''' The menu item's Tag selects a master sheet handler. Tags 0, 4 and 5 have empty cases, and
    ''' any value outside 0 to 6 matches no case; both do nothing.
    ''' </summary>
    Sub BatchPrintClickSelected(sender As Object, e As EventArgs)
        Select Case CInt(CType(sender, ToolStripItem).Tag)
            Case 0

            Case 1
                Me.SequenceMasterSheetToolStripMenuItemClick(Nothing, Nothing)
            Case 2
                Me.TerminalMasterSheetToolStripMenuItemClick(Nothing, Nothing)
            Case 3
                Me.AnnualMasterSheetToolStripMenuItemClick(Nothing, Nothing)
            Case 4

            Case 5

            Case 6
                Me.AnnualMasterSheetPerSubjectToolStripMenuItemClick(Nothing, Nothing)

        End Select
    End Sub

    ''' <summary>
    ''' The numeric Tag is passed on as rType, so one handler serves every "all classes" batch menu
    ''' item.
    ''' </summary>
    Sub BatchPrintClickAll(sender As Object, e As EventArgs)
        Dim s = CInt(CType(sender, ToolStripItem).Tag)
        Dim bf = New MasterSheetBatch
        bf.rType = s
        bf.ShowDialog(Me.FindForm())
        bf.Dispose()

    End Sub

    ''' <summary>
    ''' Sequence class council for the row at ind. The window title uses English when lng is "en"
    ''' and French otherwise.
    ''' </summary>
    Sub SequenceSisciplinaryRecordsToolStripMenuItemClick(sender As Object, e As EventArgs)
        If ind > -1 Then
            Try
                Dim cc As New class_council_seq
                cc.cls = CInt(listView3.Items(ind).SubItems(4).Text)
                cc.ser = CInt(listView3.Items(ind).SubItems(5).Text)
                cc.strm = CInt(listView3.Items(ind).SubItems(6).Text)
                Dim fm As String = ""
                ' Val turns a non-numeric setting into 0, which falls to Case Else. Mode 1 names
                ' the class by class id only, mode 2 by class and series, and any other value by
                ' all three ids.
                Dim kmode As Integer = Val(ReportSettingsData("rankmode", cc.cls, 3))
                Select Case kmode
                    Case 1
                        fm = Classname(cc.cls)
                    Case 2
                        fm = Classname(cc.cls, cc.ser)
                    Case Else
                        fm = Classname(cc.cls, cc.ser, cc.strm)
                End Select
                cc.cn = fm
                If lng = "en" Then
                    cc.Text = "Sequence Class Council   :::::::   " & fm
                Else
                    cc.Text = "Le Conseil De Classe Sequentiel :::::::   " & fm
                End If

                cc.ShowDialog(Me)
                cc.Dispose()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same rank-mode naming as the sequence council. First the year combo is loaded with only the
    ''' CurrentAcadYear row, and the term combo is loaded with CurrentTerm selected.
    ''' </summary>
    Sub TerminalClassCouncilToolStripMenuItemClick(sender As Object, e As EventArgs)
        If ind > -1 Then
            Try
                Dim cc As New ClassCouncil
                LoadCombo(cc.comboBox2, "acadyears", "academic_year", "id", CurrentAcadYear, "id=" & CurrentAcadYear, "", "")
                LoadTerms(cc.comboBox1, lng, CurrentTerm, True)
                cc.cls = CInt(listView3.Items(ind).SubItems(4).Text)
                cc.ser = CInt(listView3.Items(ind).SubItems(5).Text)
                cc.strm = CInt(listView3.Items(ind).SubItems(6).Text)

                Dim fm As String = ""
                Dim kmode As Integer = Val(ReportSettingsData("rankmode", cc.cls, 3))
                Select Case kmode
                    Case 1
                        fm = Classname(cc.cls)
                    Case 2
                        fm = Classname(cc.cls, cc.ser)
                    Case Else
                        fm = Classname(cc.cls, cc.ser, cc.strm)
                End Select
                cc.cn = fm
                If lng = "en" Then
                    cc.Text = "Class Council   :::::::   " & fm
                Else
                    cc.Text = "Le Conseil De Classe  :::::::   " & fm
                End If

                cc.ShowDialog(Me)
                cc.Dispose()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The filter is narrowed to match the rank mode. Mode 3 keeps all three ids and sets Pser and
    ''' Pstrm; mode 2 drops the stream; any other mode keeps the class only. For example, row 4, 2,
    ''' 1 in mode 2 gives " classes.id = 4 AND series.id = 2 AND ".
    ''' </summary>
    Sub TerminalClassCouncilForSelectecClassToolStripMenuItemClick(sender As Object, e As EventArgs)
        If ind > -1 Then
            Try
                With listView3.Items(ind)
                    Using ncc As New class_Council_sheet
                        ncc.filter = " classes.id = " & .SubItems(4).Text & " AND series.id = " &
                                .SubItems(5).Text & " AND streams.id = " & .SubItems(6).Text & " AND "
                        ncc.Pcls = CInt(.SubItems(4).Text)
                        ' The setting is converted to Integer implicitly here, not through Val as
                        ' in the council handlers, so non-numeric text throws and goes to the
                        ' Catch.
                        Dim mode As Integer = ReportSettingsData("rankmode", ncc.Pcls, 3)
                        If mode = 3 Then
                            ncc.Pser = CInt(.SubItems(5).Text)
                            ncc.Pstrm = CInt(.SubItems(6).Text)

                        ElseIf mode = 2 Then

                            ncc.Pser = CInt(.SubItems(5).Text)
                            ncc.filter = " classes.id = " & .SubItems(4).Text & " AND series.id = " &
                                .SubItems(5).Text & " AND "
                        Else
                            ncc.filter = " classes.id = " & .SubItems(4).Text & " AND "
                        End If
                        ncc.preview = True
                        ncc.PrintList()
                    End Using
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' No filter or ids are set, so the council sheet covers the whole school.
    ''' </summary>
    Sub TerminalClassCouncilSheetForWholeSchoolToolStripMenuItemClick(sender As Object, e As EventArgs)
        Using it = New class_Council_sheet
            it.preview = True
            it.PrintList()
        End Using
    End Sub

    Sub ExportForCarteScholaireToolStripMenuItemClick(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Sends only the row at ind; nothing happens when ind is -1.
    ''' </summary>
    Sub ForSelectedClassToolStripMenuItem3Click(sender As Object, e As EventArgs)
        Dim classes As New List(Of String)
        If ind > -1 Then
            Try
                With listView3.Items(ind)
                    classes.Add(String.Format("{0}-{1}-{2}", .SubItems(4).Text, .SubItems(5).Text,
                                              .SubItems(6).Text))
                    ExportCC_for_CS(classes)

                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Reduces each "class-series-stream" entry to "class-series" and removes duplicates while
    ''' keeping first-seen order. For example, "4-2-1" and "4-2-3" produce a single "4-2". An entry
    ''' with no "-" makes xl(1) throw.
    ''' </summary>
    Sub ExportCC_for_CS(classes As List(Of String))
        Dim classList As New List(Of String)
        For i As Integer = 0 To classes.Count - 1
            Dim xl() = classes(i).Split(New Char() {CChar("-")})

            Dim cls As String = String.Format("{0}-{1}", xl(0), xl(1))
            If classList.Contains(cls) = False Then
                classList.Add(cls)
            End If

        Next

        Dim cco = New Carte_Scolaire_Classes
        cco.classes = classList
        cco.ShowDialog(Me.FindForm)
        cco.Dispose()
    End Sub
End Class
