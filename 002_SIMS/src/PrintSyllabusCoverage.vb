' Builds a syllabus coverage statistics report from the database and sends it to a printer or
' print preview. PrintStat is the entry point: it loads SQL comparison fragments for pass and
' fail, calls ReadProfile and readData, counts enrolment, then wires StatisticPage to the
' PrintDocument and shows the print dialog. readData fills TB with one row per subject, class,
' series and stream, holding enrolment, gender counts, max, min and average marks, and pass and
' fail counts for the chosen term expression. Calwidths scales the 23 column ratios in rat to
' PR.Width. The public flags and strings must be set before PrintStat, because they are spliced
' into the SQL.
Imports System.Drawing.Printing
Partial Public Class PrintSyllabusCoverage
    Implements IDisposable

#Region "Declarations"
    Private printDocument1 As PrintDocument
    Private printPreviewDialog1 As PrintPreviewDialog
    Private printDialog1 As PrintDialog
    ''' <summary>
    ''' preview chooses between the preview dialog (True) and printing straight away (False).
    ''' </summary>
    Public preview, longname, withDigitalLessons As Boolean
    ''' <summary>
    ''' SQL comparison fragments placed after the term expression inside each SUM(if(...)), so they
    ''' must start with an operator.
    ''' </summary>
    Private PassCompare, failCompare As String
    Public IsSeq, IsAnnual, AllSections, GroupByClasses As Boolean
    ''' <summary>
    ''' Receives the rows built in readData; PrintStat sums column 4 of these rows.
    ''' </summary>
    Private TB As DataTable
    Private MyLabel, MyData As Font
    Private Cycle As Integer
    Public StatType As String
    Private cols() As Integer
    ''' <summary>
    ''' rat and wds are used from index 1 to 23 by Calwidths, so index 0 is never read or written
    ''' there.
    ''' </summary>
    Public rat() As Decimal
    Public labs() As String
    Public wds() As Integer
    Public subj, subjList, dept As String
    Public VP, BySpec, HeaderOnOtherPages As Boolean
    Private page, pages As Integer
    Private Subject As String
    Private enrolment As Integer
    Private sf, sL, sR As StringFormat
    Private R As Rectangle
    Private pn As Pen
    Private cindex As Integer
    Private PA As RectangleF
    Private PR As Rectangle
#End Region

#Region "Printing"
    Public Sub PrintStat()

        ' The fragments must be loaded before readData, because its SQL embeds them.
        PassCompare = Syllabus_covergae_pass("")
        failCompare = Syllabus_covergae_fail("")
        ReadProfile()

        readData()
        Dim S, enrol, passed, j As Integer
        ' subjList is appended straight after the year condition here and after "WHERE 1=1" in
        ' readData, so it must be empty or start with " AND".
        Dim add As String = " AND students_snum IN (SELECT registration_students_snum FROM results WHERE registration_acadyears_id=" & CurrentAcadYear & subjList & ")"
        ' Only BySpec with a non-empty dept adds the series filter; the other two branches build
        ' the same condition.
        If BySpec Then
            If dept <> "" Then
                enrolment = Dcount("registration, classes", "class_series_classes_id=id AND sections_id=" & sch.ToString & " AND acadyears_id=" & CurrentAcadYear & " AND class_series_series_id=" & dept & add, "*", False, True)
            Else
                enrolment = Dcount("registration, classes", "class_series_classes_id=id AND sections_id=" & sch.ToString & " AND acadyears_id=" & CurrentAcadYear & add, "*", False, True)
            End If
        Else
            enrolment = Dcount("registration, classes", "class_series_classes_id=id AND sections_id=" & sch.ToString & " AND acadyears_id=" & CurrentAcadYear & add, "*", False, True)
        End If

        passed = 0
        ' The sum starts at cindex, so rows before that index are left out of passed.
        For j = cindex To TB.Rows.Count - 1
            passed += TB.Rows(j)(4)
        Next
        If enrolment > passed Then
        End If

        ' Dcount is called with the table list "registration, classes" and a condition that joins
        ' them on class_series_classes_id=id.
        printDialog1.UseEXDialog = True
        ' PaperSize takes hundredths of an inch, so 830 x 1150 is 8.3 x 11.5 inches.
        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
        printDocument1.DefaultPageSettings.Landscape = True
        ' The handler is removed before it is added, so calling PrintStat again does not attach
        ' StatisticPage twice and print each page twice.
        RemoveHandler printDocument1.PrintPage, AddressOf StatisticPage
        AddHandler printDocument1.PrintPage, AddressOf StatisticPage

        printDocument1.DocumentName = "Syllabus Coverage"
        Try
            If printDialog1.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                ' Landscape is set again after the dialog's printer settings are assigned. PA is
                ' read only after that, so it describes the printer the user chose.
                printDocument1.DefaultPageSettings.Landscape = True
                PA = printDocument1.DefaultPageSettings.PrintableArea
                If preview = True Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = myicon
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller always gets
            ' control back.
            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Information, "General Statistics print error")
        End Try

    End Sub

    ''' <summary>
    ''' Columns 10 to 13 count twice in the total when withDigitalLessons is set, but each wds entry
    ''' still gets a single share. With all 23 ratios at 1 the total is 27, each width is
    ''' PR.Width/27, and 4/27 of the width is left to no entry. A zero total makes the Decimal
    ''' division throw.
    ''' </summary>
    Public Sub Calwidths()
        Dim w, c As Decimal
        Dim f As Integer
        w = 0
        c = 0
        For f = 1 To 23
            Select Case f
                Case 10 To 13
                    If withDigitalLessons Then w += 2 * rat(f) Else w += rat(f)
                Case Else
                    w += rat(f)
            End Select
        Next
        c = PR.Width / w
        For f = 1 To 23
            ' CInt rounds to the nearest integer, so the widths may not add up exactly to
            ' PR.Width.
            wds(f) = CInt(c * rat(f))
        Next
    End Sub

    Private Sub readData()
        Dim Passes As String
        ' Precedence: "seq" plus CurrentSeq (for example "seq3"), replaced by "exam" plus
        ' CurrentTerm when exm is set. When IsSeq is False the term average SQL is used instead,
        ' and IsAnnual switches that to the annual average.
        Dim term As String = "seq" & CurrentSeq
        If exm Then term = "exam" & CurrentTerm
        If Not IsSeq Then
            term = "(" & TermAvgSQL(CurrentTerm) & ")"
            If IsAnnual Then term = "(" & AnnualAvgSQL(0) & ")"
        End If
        Using lb As New TalneVel
            Try
                Dim eboys, egirls, fb, fg, boys, tot As String
                Dim pb, pg, ag, SBD As String
                Dim where, where1 As String
                Dim subjinp As String
                eboys = ", SUM(if(gender_id=1, 1, 0)) AS eboys"
                egirls = ", SUM(if(gender_id=2, 1, 0)) AS egirls"
                subjinp = "AND subjects_id=" & subj
                ' An empty subj removes the subject filter and passes "0" to results as its
                ' subject argument.
                If subj = "" Then subjinp = ""
                where1 = ""
                ' With BySpec, dept limits the rows to students registered in that series this
                ' year; otherwise it limits them to subjects linked to the department in
                ' dept_subj.
                If dept <> "" Then
                    If BySpec Then
                        where1 = " AND snum IN (SELECT students_snum FROM registration WHERE acadyears_id=" & CurrentAcadYear & " And class_series_series_id=" & dept & ")"
                    Else
                        where1 = " AND subjects_id IN (SELECT subj_id FROM dept_subj WHERE dept_id=" & dept & ")"
                    End If
                End If

                ' This subquery lists the classes the current user teaches. Single quotes in the
                ' user number are doubled before it goes into the SQL literal.
                Dim classes As String = "SELECT subjects_id as tsubj, class_series_classes_id as tcls, class_series_series_id as tser, class_series_streams_id as tstrm FROM `class_teachers` WHERE acadyears_id=" & CurrentAcadYear & " And staff_tnum='" & Replace(CurrUserNum, "'", "''") & "'"
                Dim subjclasses As String = " INNER JOIN (" & classes & ") TC ON (subj=tsubj AND cls=tcls AND ser=tser AND strm=tstrm)"
                ' With VP set, the join is dropped and every class is reported, not just the
                ' user's own.
                If VP Then subjclasses = ""

                where = " AND classes.sections_id=" & sch.ToString
                If AllSections Then where = ""
                ' The counts are grouped by subject, class, series and stream. girls and pg count
                ' the same condition, as do boys and pb.
                lb.SQL = "SELECT subjects_id, subject_title, classname, level, cls, ser, strm, " &
                 " count(*) as enrolment" & eboys & egirls &
                 ", max(" & term & ") as mx, min(" & term & ") as mn, round(avg(" & term & "),2) as av, " &
                 " SUM(if(" & term & " " & PassCompare & " AND gender_id = 2, 1, 0)) AS girls," &
                 " SUM(if(" & term & " " & PassCompare & " AND gender_id=1, 1, 0)) AS pb," &
                 " SUM(if(" & term & " " & PassCompare & " AND gender_id=2, 1, 0)) AS pg," &
                 " SUM(if(" & term & " " & failCompare & " AND gender_id=1, 1, 0)) AS fb," &
                 " SUM(if(" & term & " " & failCompare & " AND gender_id=2, 1, 0)) AS fg," &
                 " SUM(if(" & term & " " & PassCompare & " AND gender_id = 1, 1, 0)) AS boys," &
                 " SUM(if(" & term & " " & PassCompare & " , 1, 0)) AS tot" &
                 " FROM (" & results(CurrentAcadYear, "", 0, 0, 0, If(subj = "", "0", subj)) & ") X INNER JOIN classes ON (cls=classes.id) INNER JOIN students ON (snum=students_snum) INNER JOIN subjects ON (subj=subjects.id)" & subjclasses &
                 " WHERE 1=1 " & subjList & subjinp & where1 & where & " AND ay=" & CurrentAcadYear &
                 " GROUP BY subjects_id, cls, ser, strm"
                ' GroupByClasses keeps each subject's classes together; otherwise rows are ordered
                ' by level first.
                If GroupByClasses Then
                    lb.SQL += " ORDER BY subjects_id, level, cls, ser, strm;"
                Else
                    lb.SQL += " ORDER BY level, subjects_id, ser, strm;"
                End If
                ' Rows from any earlier call are cleared before the new result is loaded.
                TB.Rows.Clear()
                lb.FillDataTable(TB, False)
                lb.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Read subdivisions error")
            End Try
        End Using
    End Sub

#End Region

#Region "Disposing"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call detaches the handler; later calls just set the flag again.
        If Not disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf StatisticPage
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
