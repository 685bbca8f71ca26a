' Prints student report cards for one sequence, or for a term exam when exm is set, to a preview,
' a chosen printer or a PDF file. PrintReportCard sets the pass and fail brushes, the subject font
' string and the grading table for the class's cycle, then hands printDocument1 or a
' pdfPrintDocument to ReportCard for page drawing. Loadsdata fills sdata with one table per
' subject type for the student at StudTable row pcnt. calculateWidths turns the weights in c into
' pixel widths in cw. drawLabel, drawrow and drawData all walk cw from the left margin _m, so cw
' must be filled before any of them draws.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
Partial Public Class Printting
    Partial Public Class SequenceReportCards
        Implements IDisposable
        ''' <summary>
        ''' One PrintDocument is reused across calls, so its handlers and printer settings carry
        ''' over from one PrintReportCard call to the next.
        ''' </summary>
        Dim printDocument1 As New PrintDocument
        Dim printPreviewDialog1 As New PrintPreviewDialog
        Dim printDialog1 As New PrintDialog

        ''' <summary>
        ''' When True, PrintReportCard skips the printer dialog and writes a PDF into the print
        ''' directory.
        ''' </summary>
        Public Batch As Boolean = False
        ''' <summary>
        ''' Read only after the printer dialog returns OK: True shows the print preview, False
        ''' prints or writes a PDF directly.
        ''' </summary>
        Public preview As Boolean = True
        Public _term As Integer = 3
        Public _seq As Integer = 1
        Public _ay As Integer = 1
        Public _cls As Integer = 1
        Public _ser As Integer = 1
        Public _strm As Integer = 1
        Public _clsname As String = ""
        Public _ayName As String = "2000-2001"

        ''' <summary>
        ''' Two-column layout switch: it shrinks the header font from 10 to 8 and moves the "20" and
        ''' the slash in the average cell closer to the right edge.
        ''' </summary>
        Public two_cols As Boolean = False
        Public longname As Boolean = False
        ''' <summary>
        ''' When False, drawData leaves column 10 (the remark) blank even though Loadsdata filled
        ''' it.
        ''' </summary>
        Public Auto_Remarks As Boolean = True
        Dim _termname As String = "FIRST", _seqName As String = "FIRST"
        Public fonttype As String = ""
        Public DrawWatermark As Boolean = True
        Public RL As Integer = 0
        Public ShowAllSeq As Boolean = False

        Private p As Pen = New Pen(Brushes.Black, 4)
        Private p1 As Pen = New Pen(Brushes.Black, 3)
        Private p2 As Pen = New Pen(Brushes.Black, 2)
        Private p3 As Pen = New Pen(Brushes.Black, 1)
        Dim lstart As Integer = 0
        Dim hdata(8) As String
        Dim sdata As New DataSet
        ''' <summary>
        ''' Relative column weights; calculateWidths scales them to pixel widths in cw, and a zero
        ''' weight suppresses that column's text in drawLabel and drawData.
        ''' </summary>
        Dim c(10) As Double
        Dim cw(10) As Integer
        Dim lb(10) As String
        Dim fl As New Font("arial", 10)
        Dim fd As New Font("Arial Rounded MT Bold", 10)
        ''' <summary>
        ''' Semi-transparent white: alpha 210 out of 255.
        ''' </summary>
        Dim ibrush As New SolidBrush(Color.FromArgb(210, 255, 255, 255))
        Dim mat As String = ""
        ''' <summary>
        ''' Index into StudTable of the student whose results Loadsdata queries.
        ''' </summary>
        Dim pcnt As Integer = 0
        Dim sec_col As Boolean = False
        ''' <summary>
        ''' Column 1 of each row is used as the student number in the results query.
        ''' </summary>
        Public StudTable As New DataTable
        Dim SF As New StringFormat
        ''' <summary>
        ''' When True, column 0 shows the serial number and every cell of a plain row is outlined.
        ''' When False, column 0 is left blank and unboxed.
        ''' </summary>
        Public count As Boolean = True
        Public SubTotals As Boolean = False
        Dim DS4R As New DataSet

        ''' <summary>
        ''' Defaults only; PrintReportCard replaces both brushes from the stored colour strings
        ''' before any drawing.
        ''' </summary>
        Dim passcolor As Brush = Brushes.Brown
        Dim failcolor As Brush = Brushes.Pink
        Dim subjectfontstr As String = ""

        Private disposedValue As Boolean = False

        'toPDF As boolean  saves pages optionally to a pdf file
        Public Sub PrintReportCard(Optional WithPhoto As Boolean = True, Optional ByVal toPdf As Boolean = False)

            ' An empty colour string falls back to red for failing marks. Otherwise it is parsed
            ' as an HTML colour such as "#C00000".
            Dim scolor As String = DBmodule.Failedcolorstring("")
            If scolor = "" Then
                failcolor = New SolidBrush(Color.Red)
            Else
                failcolor = New SolidBrush(ColorTranslator.FromHtml(scolor))
            End If
            scolor = DBmodule.Passedcolorstring("")
            If scolor = "" Then
                passcolor = New SolidBrush(Color.Green)
            Else
                passcolor = New SolidBrush(ColorTranslator.FromHtml(scolor))
            End If
            subjectfontstr = DBmodule.SubjectFont("")
            printDialog1.UseEXDialog = True
            ' The grading table is loaded for the cycle of class _cls and sorted on lm descending,
            ' so later grade and remark lookups see the grading rows of this class's cycle only.
            Dim cycle = DBmodule.Dlookup("cycle", "classes", "id = " & _cls, False)
            DBmodule.LoadDatatable(DBmodule.GTable, "grading", "cycle=" & cycle, "lm desc", "id, lm, grade, remark_en, remark_fr, sremark")
            Read4Ranks()
            SF.Alignment = StringAlignment.Near
            SF.LineAlignment = StringAlignment.Center

            ' PaperSize takes hundredths of an inch, so this page is 8.3 by 11.5 inches.
            printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
            printDocument1.PrinterSettings = printDialog1.PrinterSettings
            ' Removing the handler first keeps ReportCard attached exactly once even when this
            ' method runs again on the same instance. A doubled handler would draw each page
            ' twice.
            RemoveHandler printDocument1.PrintPage, AddressOf ReportCard
            AddHandler printDocument1.PrintPage, AddressOf ReportCard
            ' In batch mode this name, with "/" replaced by "_", also becomes the PDF file name.
            printDocument1.DocumentName = "Sequence - " & DBmodule.CurrentSeq & " Report Card__" & DBmodule.Dlookup("academic_year", "acadyears", "id=" & DBmodule.CurrentAcadYear, False)
            Try
                If Batch = True Then
                    Dim supdir As String = DBmodule.PrintDirectory
                    ' Batch output goes to a "Term N" folder under the print directory, created if
                    ' missing. The file is named after DocumentName (a "/" of the year becomes "_") plus ".pdf".
                    Dim updir As String = Path.Combine(DBmodule.PrintDirectory, "Term " & DBmodule.CurrentTerm)
                    If Not Directory.Exists(updir) Then Directory.CreateDirectory(updir)
                    Dim fname As String = printDocument1.DocumentName.Replace("/", "_")
                    ' Without the Windows PDF printer the pages go to a PDF through pdfPrintDocument.
                    If Not DBmodule.PrinterInstalled(printDocument1.PrinterSettings, "Microsoft Print to PDF") Then
                        Dim pdf As New pdfPrintDocument
                        AddHandler pdf.PrintPage, AddressOf ReportCard
                        pdf.PrinterSettings.PrintFileName = Path.Combine(updir, fname & ".pdf")
                        ' Exit Sub stops here so printDocument1 does not print the same pages a
                        ' second time.
                        pdf.print()
                        Exit Sub
                    End If
                    'Microsoft Print to PDF
                    printDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    printDocument1.PrinterSettings.PrintToFile = True
                    printDocument1.PrinterSettings.PrintFileName = Path.Combine(updir, fname & ".pdf")
                    printDocument1.DefaultPageSettings.Landscape = False
                    ' PR is captured after Landscape is set to False, so it holds the portrait
                    ' printable area.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    printDocument1.Print()
                Else
                    ' Cancelling the dialog ends the call with nothing printed or previewed.
                    If printDialog1.ShowDialog = DialogResult.OK Then
                        ' Copies the dialog's chosen printer back, since the user may have changed
                        ' it after the earlier assignment.
                        printDocument1.PrinterSettings = printDialog1.PrinterSettings
                        printDocument1.DefaultPageSettings.Landscape = False
                        PR = printDocument1.DefaultPageSettings.PrintableArea
                        If preview = True Then
                            ' The preview raises PrintPage itself to render pages, and printing
                            ' from the preview window uses the same document.
                            printPreviewDialog1.Document = printDocument1
                            printPreviewDialog1.Icon = DBmodule.myicon
                            printPreviewDialog1.WindowState = FormWindowState.Maximized
                            printPreviewDialog1.ShowInTaskbar = False
                            printPreviewDialog1.ShowDialog()
                        Else
                            If toPdf = False Then
                                printDocument1.Print()
                            Else
                                If DBmodule.PrinterInstalled(printDocument1.PrinterSettings, "Microsoft Print to PDF") Then
                                    printDocument1.PrinterSettings.PrintToFile = True
                                    printDocument1.PrinterSettings.PrintFileName = "test.pdf"
                                    printDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                                    ' StandardPrintController prints without the page-progress
                                    ' window.
                                    printDocument1.PrintController = New StandardPrintController
                                    printDocument1.Print()
                                Else
                                    ' Used when the Windows PDF printer is absent. It shares the
                                    ' current printer settings and draws pages through ReportCard.
                                    Dim myp As New pdfPrintDocument
                                    AddHandler myp.PrintPage, AddressOf ReportCard
                                    myp.PrinterSettings = printDocument1.PrinterSettings
                                    myp.PrinterSettings.PrintFileName = "test.pdf"
                                    myp.print()
                                End If
                            End If

                        End If
                    End If
                End If

            Catch ex As Exception
                ' Every failure, including dialog, printer and file errors, ends in a message box
                ' and is not rethrown.
                MsgBox(ex.Message, MsgBoxStyle.Information, "Sequence cards print error")
            End Try

        End Sub

        ''' <summary>
        ''' Draws one table row across all columns. tot = 1 gives an averages row, tot = 2 a totals
        ''' row, and any other value an empty grid row whose cell borders depend on count. first
        ''' adds a thin rule across the top.
        ''' </summary>
        Private Sub drawrow(ByVal g As Graphics, ByVal t As Integer, ByVal h As Integer, Optional ByVal tot As Integer = 0, Optional first As Boolean = False)

            p = New Pen(Brushes.Black, 1)
            Dim s As String = ""
            ' The label font is 7 pt unless the row is shorter than 6, for example h = 4 gives a 4
            ' pt font.
            Dim fh As Integer = 7
            If h < 6 Then
                fh = h
            End If
            Dim f As New Font("arial", fh)
            Dim i As Integer, left As Integer = _m
            SF.Alignment = StringAlignment.Near
            SF.LineAlignment = StringAlignment.Center
            Dim r As Rectangle
            Dim sf1 As StringFormat

            sf1 = New StringFormat
            sf1.Alignment = StringAlignment.Far
            sf1.LineAlignment = StringAlignment.Center


            For i = 0 To cw.Length - 1
                ' The averages row fills only when cf > 0. With no coefficients it shows just the
                ' category label and the word Average.
                If tot = 1 Then 'display averages
                    If cf > 0 Then
                        Select Case i
                            Case 5
                                r = New Rectangle(left + 2, t + 1, cw(i), h)
                                g.DrawString(cf.ToString.PadLeft(2), fd, Brushes.Black, r, SF)
                            Case 6
                                r = New Rectangle(left + 2, t + 1, cw(i), h)
                                g.DrawString(DBmodule.SMark(sm).ToString.PadLeft(2), fd, Brushes.Black, r, SF)    'Weight
                            Case 10
                                r = New Rectangle(left + 2, t + 1, cw(i), h)
                                av = 0
                                If cf > 0 Then
                                    ' Example: sm = 150 and cf = 12 give av = 12.5, drawn as
                                    ' "12.50" in the pass brush if 12.5 is not below DBmodule._pm.
                                    av = sm / cf
                                    g.DrawString(Format(av, "#0.00").ToString.PadLeft(2), fd, IIf(av < DBmodule._pm, failcolor, passcolor), r, SF) 'Average
                                End If
                                ' "20" sits in the last 23 pixels of the cell, so the cell reads
                                ' as average / 20.
                                r = New Rectangle(left + cw(i) - 23, t + 1, 23, h)
                                If two_cols Then
                                    r = New Rectangle(left + cw(i) - 15, t + 1, 23, h)
                                End If
                                g.DrawString("20", f, Brushes.Black, r, SF) 'Out of 20
                            Case 3 'cat
                                ' The category text spans columns 1 to 4, starting after column 0.
                                ' It is right-aligned so it ends beside the coefficient cell.
                                r = New Rectangle(_m + cw(0), t + 2, cw(1) + cw(2) + cw(3) + cw(4) - 3, h)
                                g.DrawString(st, f, Brushes.Black, r, sf1)
                            Case 9 'Subject Analysis
                                r = New Rectangle(left + 1, t + 1, cw(i) - 3, h)
                                If DBmodule.lng = "en" Then
                                    g.DrawString("Average", f, Brushes.Black, r, sf1)
                                Else
                                    g.DrawString("Moyenne", f, Brushes.Black, r, sf1)
                                End If
                            Case 4, 7, 8 'c, Mention, coef.gp
                        End Select
                    Else
                        If i = 3 Then 'Category only
                            r = New Rectangle(_m + cw(0), t + 2, cw(1) + cw(2) + cw(3) + cw(4) - 3, h)
                            g.DrawString(st, f, Brushes.Black, r, sf1)
                        End If
                        If i = 9 Then
                            r = New Rectangle(left + 1, t + 1, cw(i) - 3, h)
                            If DBmodule.lng = "en" Then
                                g.DrawString("Average", f, Brushes.Black, r, sf1)
                            Else
                                g.DrawString("moyenne", f, Brushes.Black, r, sf1)
                            End If
                        End If
                    End If 'cf>0, drawing averages.

                    ' Only the coefficient, weight and average cells get a border on an averages
                    ' row.
                    If i = 5 Or i = 6 Or i = 10 Then
                        g.DrawRectangle(p, left, t, cw(i), h)
                        If i = 10 Then
                            Dim d1 As Integer = 25
                            If two_cols Then d1 = 10
                            ' The slanted stroke runs 10 pixels across the row height, just left
                            ' of where "20" is drawn, and separates the average from the scale.
                            g.DrawLine(p, left + cw(i) - d1, t, left + cw(i) - 10 - d1, t + h)
                        End If
                    End If
                    ' A 1-pixel bar across the full printable width marks the top of the averages
                    ' row.
                    g.DrawRectangle(p3, _m, t, _width - 2 * _m, 1)
                ElseIf tot = 2 Then 'display totals
                    If scoef > 0 Then
                        Select Case i

                            Case 5
                                r = New Rectangle(left + 2, t + 1, cw(i), h)
                                g.DrawString(scoef.ToString.PadLeft(2), fd, Brushes.Black, r, SF)
                            Case 6
                                r = New Rectangle(left + 2, t + 1, cw(i), h)
                                g.DrawString(DBmodule.SMark(sum.ToString).padleft(2), fd, Brushes.Black, r, SF) 'Totals
                            Case 8
                                av = 0
                                If scoef > 0 Then
                                    av = sum / scoef
                                End If
                            Case 3 'cat
                                r = New Rectangle(_m + cw(0), t + 2, cw(1) + cw(2) + cw(3) + cw(4) - 3, h)
                                g.DrawString(st, f, Brushes.Black, r, sf1)
                            Case 4, 7
                                'Subject Analysis, out of
                        End Select
                        'end of drawing totals
                    Else
                        If i = 3 Then 'Category only
                            r = New Rectangle(_m + cw(0), t + 2, cw(1) + cw(2) + cw(3) + cw(4) - 3, h)
                            g.DrawString(st, f, Brushes.Black, r, sf1)
                        End If
                        If i = 7 Then 'Mention

                        End If
                    End If
                    If i = 5 Or i = 6 Or i = 6 Then
                        g.DrawRectangle(p, left, t, cw(i), h)
                    End If
                ElseIf count Then
                    g.DrawRectangle(p, left, t, cw(i), h)
                ElseIf i > 0 Then
                    g.DrawRectangle(p, left, t, cw(i), h)
                End If 'average or total

                ' left ends at _m plus the sum of cw, which calculateWidths makes equal to _width
                ' - _m.
                left += cw(i)
                s = s & vbCrLf & cw(i) & " - " & left
            Next i
            If first Then
                g.DrawRectangle(p3, _m, t, _width - 2 * _m, 1)
            End If


        End Sub

        ''' <summary>
        ''' Draws the header row of centred column labels from lb, in bold Arial Narrow. Every cell
        ''' gets a 2-pixel border, but a label is drawn only where the column weight is positive.
        ''' </summary>
        Private Sub drawLabel(ByVal g As Graphics, ByVal t As Integer, ByVal h As Integer, Optional tot As Boolean = False, Optional first As Boolean = False)
            Dim s As String = ""
            Dim fsize As Integer = 10
            If two_cols Then
                fsize = 8
            End If
            Dim f As New Font("Arial Narrow", fsize, FontStyle.Bold)
            Dim st As String
            st = ""
            Dim lsf As New StringFormat
            lsf.Alignment = StringAlignment.Center
            lsf.LineAlignment = StringAlignment.Center
            Dim left As Integer = _m
            Dim r As Rectangle
            Dim i As Integer
            For i = 0 To lb.Length - 1
                st = lb(i)
                Dim w As Integer = g.MeasureString(st, f).Width
                ' The rectangle is raised 2 pixels above t.
                r = New Rectangle(left, t - 2, cw(i), h)
                If c(i) > 0 Then g.DrawString(st, f, Brushes.Black, r, lsf) 'xCoordinate to draw cell
                g.DrawRectangle(p2, r)

                left += cw(i)
            Next
        End Sub

        'draw row j of datatable dt at graphics g
        'with heights
        Private Sub drawData(ByVal g As Graphics, ByVal j As Integer, ByVal t As Integer, ByVal h As Integer, ByVal dt As DataTable)


            Dim r As Rectangle
            Dim i As Integer
            Dim s As String = ""
            Dim h1 As Integer = h
            Dim bcolor As Brush
            If h > 12 Then h = 12 'limit font size to 12
            SF.Alignment = StringAlignment.Near
            SF.LineAlignment = StringAlignment.Center
            Dim f As New Font("arial", 9)
            Dim left As Integer = _m
            Try

                ' One brush colours the whole row. Example: with _pm = 10, a mark of 9.5 draws the
                ' row's figures in failcolor.
                If DBmodule.xVal(dt.Rows(j)(4).ToString) < DBmodule._pm Then
                    bcolor = failcolor
                Else
                    bcolor = passcolor
                End If
                ' Column i of the row is read for table column i, so dt must have at least 11
                ' columns in the layout built by Loadsdata.
                For i = 0 To cw.Length - 1
                    Select Case i
                        Case 0
                            If count Then
                                s = dt.Rows(j)(i).ToString.PadLeft(2)
                            Else
                                s = ""
                            End If
                        Case 1
                            s = dt.Rows(j)(i).ToString
                        Case 2
                            s = dt.Rows(j)(i).ToString.PadLeft(5)
                        Case 3
                            s = dt.Rows(j)(i).ToString.PadLeft(2)
                        Case 4 'mark out of 20 for subject
                            s = dt.Rows(j)(i).ToString.PadLeft(5)
                        Case 5 'coef
                            s = dt.Rows(j)(i).ToString.PadLeft(2)
                        Case 6 'gp
                            s = dt.Rows(j)(i).ToString.PadLeft(6)
                        Case 7
                            s = dt.Rows(j)(i).ToString.PadLeft(3) 'Mention/sremark/sgrade
                        Case 8
                            s = dt.Rows(j)(i).ToString.PadLeft(5)
                        Case 9
                            s = (dt.Rows(j)(i).ToString)
                        Case 10
                            If Auto_Remarks Then
                                s = (dt.Rows(j)(i).ToString)
                            Else
                                s = ""
                            End If
                    End Select

                    ' The cell rectangle uses the row height as passed, not the value capped at
                    ' 12.
                    r = New Rectangle(left + 2, t + 1, cw(i), h1)
                    ' Zero-weight columns draw nothing, but left still advances by their width.
                    If c(i) > 0 Then
                        If i < 2 Or i = 5 Or (i = 9) Then 'number justified left
                            g.DrawString(s, subjfont, Brushes.Black, r, SF)
                        Else
                            g.DrawString(s, fd, bcolor, r, SF)
                        End If
                    End If
                    left += cw(i)
                Next
            Catch ex As Exception
                ' An error on any cell shows a message box and leaves the rest of that row
                ' undrawn.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Draw data")
            End Try
        End Sub

        ''' <summary>
        ''' Scales the weights in c to integer pixel widths that together fill _width - 2 * _m
        ''' exactly. The weights must sum to a positive value.
        ''' </summary>
        Private Sub calculateWidths()
            Dim i, tw_ As Integer
            Dim actw As Double = 0
            For i = 0 To c.Length - 1 'Calculate the actual widths
                actw += c(i)
            Next
            tw_ = 0
            Dim sum As Integer = _width - 2 * _m
            For i = 0 To c.Length - 2 'Fit the actual widths to the page
                ' Assigning to an Integer rounds. Example: 700 pixels over 11 equal weights gives
                ' 63.64, rounded to 64 for each of the first ten columns.
                cw(i) = c(i) * (_width - 2 * _m) / actw
                tw_ += cw(i)
            Next
            ' The last column takes what is left so the total stays exact; in the example above it
            ' gets 700 - 640 = 60.
            cw(c.Length - 1) = _width - 2 * _m - tw_ 'Last column is made wider or narrower
            tw_ = 0
            For i = 0 To c.Length - 1
                tw_ += cw(i)
            Next

        End Sub

        'load sdata dataset from the dataset based on a single id connection.
        Private Sub Loadsdata()
            Dim stype As Integer = 0, sname As String = "", i, k, j, sn As Integer
            Dim tn As Integer = 0
            Dim tp As String = ""
            ' Clearing first keeps tables from the previous student out of this card.
            sdata.Tables.Clear()
            Using cmd As New TalneVel
                Try
                    ' exm chooses between the exam column for CurrentTerm and the sequence column
                    ' for CurrentSeq; the rest of the query is the same.
                    If exm Then
                        cmd.SQL = "SELECT subject_offers.subject_type_id as stid, " &
                "subject_offers.subjects_id as subj_id, " &
                "subject_title as subj, " &
                "exam" & CurrentTerm & ", " &
                "results.coef as scoef, " &
                "COALESCE((exam" & CurrentTerm & "+results.coef)-exam" & CurrentTerm & ", 0) as ccoef, " &
                "exam" & CurrentTerm & "*results.coef as gp " &
                " FROM registration INNER JOIN ((subjects INNER JOIN results ON subjects.id = results.subjects_id) " &
                "INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND results.subjects_id = subject_offers.subjects_id) ON " &
                "(registration.class_series_classes_id = subject_offers.classes_id) AND " &
                "(registration.class_series_series_id = subject_offers.series_id) AND " &
                "(registration.acadyears_id = results.registration_acadyears_id) AND " &
                "(registration.students_snum = results.registration_students_snum)" &
                " WHERE  registration_students_snum ='" & StudTable.Rows(pcnt)(1).ToString.Replace("'", "''") & "' AND " &
                "registration_acadyears_id=" & CurrentAcadYear & " Order By stid, subj_id;"
                    Else
                        cmd.SQL = "SELECT subject_offers.subject_type_id as stid, " &
"subject_offers.subjects_id as subj_id, " &
"subject_title as subj, " &
"seq" & CurrentSeq & ", " &
"results.coef as scoef, " &
"COALESCE((seq" & CurrentSeq & "+results.coef)-seq" & CurrentSeq & ", 0) as ccoef, " &
"seq" & CurrentSeq & "*results.coef as gp " &
" FROM registration INNER JOIN ((subjects INNER JOIN results ON subjects.id = results.subjects_id) " &
"INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND results.subjects_id = subject_offers.subjects_id) ON " &
"(registration.class_series_classes_id = subject_offers.classes_id) AND " &
"(registration.class_series_series_id = subject_offers.series_id) AND " &
"(registration.acadyears_id = results.registration_acadyears_id) AND " &
"(registration.students_snum = results.registration_students_snum)" &
" WHERE  registration_students_snum ='" & StudTable.Rows(pcnt)(1).ToString.Replace("'", "''") & "' AND " &
"registration_acadyears_id=" & CurrentAcadYear & " Order By stid, subj_id;"
                    End If

                    cmd.InitializeCommand()
                    cmd.OpenConnection()
                    cmd.DataReader = cmd.Command.ExecuteReader
                    k = 0 'row index into sdata
                    j = 0 'colu index into sdata
                    tn = 0
                    ' sn numbers subjects across all types and is never reset, while k restarts at
                    ' 0 in each new table. Example: three subjects of the first type are numbered
                    ' 1 to 3, and the next type starts at 4 with k = 0.
                    sn = 1
                    tp = ""
                    If cmd.DataReader.HasRows Then
                        Do While cmd.DataReader.Read
                            If cmd.DataReader("stid") <> stype Then
                                stype = cmd.DataReader("stid")
                                ' The type name is looked up in the language given by lng and is
                                ' stored in column 11 of every row of that type.
                                tp = DBmodule.Dlookup("type_" & lng, "subject_type", "id = " & stype, False)
                                sdata.Tables.Add("Table" & stype)
                                If sdata.Tables("Table" & stype).Columns.Count < 1 Then
                                    For j = 0 To 11
                                        sdata.Tables("Table" & stype).Columns.Add(j)
                                    Next

                                End If

                                sdata.Tables("Table" & stype).Rows.Clear()
                                k = 0
                                tn += 1
                            End If 's<>y
                            ' Rows.Add(k) puts k in column 0, which the next line overwrites with
                            ' the serial number.
                            sdata.Tables("Table" & stype).Rows.Add(k)
                            sdata.Tables("Table" & stype).Rows(k)(0) = sn
                            sdata.Tables("Table" & stype).Rows(k)(1) = cmd.DataReader("subj").ToString
                            If DBmodule.exm Then
                                ' Column 4 holds the formatted mark. Columns 2 and 3 stay empty.
                                sdata.Tables("Table" & stype).Rows(k)(4) = DBmodule.SMark(cmd.DataReader("exam" & CurrentTerm).ToString)
                            Else
                                sdata.Tables("Table" & stype).Rows(k)(4) = DBmodule.SMark(cmd.DataReader("seq" & CurrentSeq).ToString)
                            End If
                            Dim ss As String = sdata.Tables("Table" & stype).Rows(k)(4).ToString
                            sdata.Tables("Table" & stype).Rows(k)(5) = cmd.DataReader("scoef")
                            sdata.Tables("Table" & stype).Rows(k)(6) = DBmodule.SMark(cmd.DataReader("gp").ToString).ToString
                            ' A blank mark gets no grade; otherwise the grade comes from
                            ' DBmodule.MGrade applied to the numeric mark.
                            sdata.Tables("Table" & stype).Rows(k)(7) = IIf(ss = "", "", DBmodule.MGrade(DBmodule.xVal(ss))) 'sremark
                            ' Column 8 receives the subject rank, computed by SubjRank2 from the
                            ' mark and the subject id.
                            sdata.Tables("Table" & stype).Rows(k)(8) = SubjRank2(sdata.Tables("Table" & stype).Rows(k)(4), cmd.DataReader("subj_id")) 'rank
                            sdata.Tables("Table" & stype).Rows(k)(9) = DBmodule.Teacher(cmd.DataReader("subj_id"), _cls, _ser, _strm)
                            ' Column 10, the remark drawn when Auto_Remarks is set, also stays
                            ' blank when the mark is blank.
                            sdata.Tables("Table" & stype).Rows(k)(10) = IIf(sdata.Tables("Table" & stype).Rows(k)(4).ToString = "", "", DBmodule.Remark(DBmodule.xVal((sdata.Tables("Table" & stype).Rows(k)(4).ToString)), ""))
                            sdata.Tables("Table" & stype).Rows(k)(11) = tp
                            k += 1
                            sn += 1
                        Loop
                    End If 'if subjects are found

                    cmd.DataReader.Close()
                    cmd.CloseConnection()
                Catch ex As Exception
                    ' On a query or read error the message is shown, and sdata keeps whatever
                    ' tables were built before the failure.
                    MessageBox.Show(ex.Message, "Error Loading result list")
                End Try
            End Using 'cmd
        End Sub

    End Class
End Class
