' Prints a class mark sheet page by page and sets up the columns of the data table it reads from.
' ReadData adds the table columns first: registration number, name, then the sequence, exam and
' average columns. MasterSheet is a PrintPage handler that draws the titles, rotated column
' headers and one ruled row per student. Pages are split both ways. Rows that overflow go to the
' next page through YData, and columns that overflow are printed on later pages through XData and
' XDataLim. These fields therefore carry state between PrintPage calls and are reset after the
' last page.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Drawing.Text
Imports Microsoft.VisualBasic.Logging
Partial Public Class Printting
    Partial Public Class XMasterSheet
        Implements IDisposable
        ''' <summary>
        ''' Draws one page. The page is laid out sideways: PR.Height is the horizontal span used for
        ''' centering, and PR.Width is the vertical limit checked before each page break.
        ''' </summary>
        Public Sub MasterSheet(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim I, iy, ix As Integer
            Dim f = New Font("arial", 9, FontStyle.Regular)
            Dim fSm = New Font("arial", 7, FontStyle.Regular)
            Dim iW, iH As Integer
            Dim pn As Pen
            Dim iString As String = ""
            Dim ColWidth, ColHeight, ColMXWidth As Integer
            Dim RectangW, RectangH, rectangX, rectangY, rectXLim, rectangXLim As Integer
            Dim rect As Rectangle
            Dim iRowHeight, LineSpan As Integer
            Dim TitleHight As Integer = 30
            pn = New Pen(Brushes.Black, 1)
            Dim br As Brush
            Dim bp As Brush
            Dim bd As Brush
            Dim ms As String
            ' An empty colour setting falls back to red for failed marks and green for passed
            ' marks; any other value is read as an HTML colour string.
            ms = Failedcolorstring("")
            If ms = "" Then
                bd = New SolidBrush(Color.Red)
            Else
                bd = New SolidBrush(ColorTranslator.FromHtml(ms))
            End If
            ms = Passedcolorstring("")
            If ms = "" Then
                bp = New SolidBrush(Color.Green)
            Else
                bp = New SolidBrush(ColorTranslator.FromHtml(ms))
            End If

            Dim rightAlignSF As New StringFormat()
            ' Titles are centered on iH, the rounded PR.Height, because the page height runs
            ' across the sheet.
            iH = Math.Round(PR.Height)
            iW = Math.Round(PR.Width)
            iString = SchData(1)
            ' English uses Schoolnames(0) for the long name and Schoolnames(2) for the short one.
            ' Other languages use indexes 1 and 3.
            If lng = "en" Then
                If longname Then
                    iString = Schoolnames(0)
                Else
                    iString = Schoolnames(2)
                End If
            Else
                If longname Then
                    iString = Schoolnames(1)
                Else
                    iString = Schoolnames(3)
                End If
            End If
            ColWidth = Convert.ToInt32(g.MeasureString(iString, f).Width)
            RectangW = CType(f.GetHeight(g) + 0, Integer)
            g.DrawString(UCase(iString), f, Brushes.Black, (iH - ColWidth) / 2, TitleHight)
            TitleHight = TitleHight + RectangW + 5
            ' The section line is printed only when more than one section is counted.
            If Dcount("sections", "", "*", False, True) > 1 Then
                iString = UCase(section_name)
                ColWidth = Convert.ToInt32(g.MeasureString(iString, f).Width)
                RectangW = CType(f.GetHeight(g) + 0, Integer)
                g.DrawString(iString, f, Brushes.Black, (iH - ColWidth) / 2, TitleHight)
                TitleHight = TitleHight + RectangW + 5
            End If

            Dim cname As String = ""

            ' The class name includes the stream when strm is positive, otherwise the series when
            ' ser is positive.
            If strm > 0 Then
                cname = Classname(cls, ser, strm)
            ElseIf ser > 0 Then
                cname = Classname(cls, ser)
            Else
                cname = Classname(cls)
            End If
            ' The annual title carries only the academic year. Sequence and term titles also name
            ' the current sequence or term. French wording is used whenever lng is not "en".
            If lng = "en" Then
                If ann Then
                    iString = "ANNUAL MASTERSHEET FOR " & UCase(cname) & "    " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                Else
                    iString = IIf(seq, "SEQUENCE", "TERMINAL") & " MASTERSHEET FOR " & UCase(cname) & "    " & UCase(IIf(seq, Sequencename(CurrentSeq), Termname(CurrentTerm))) & "    " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                End If
            Else
                If ann Then
                    iString = "CAHIER DES NOTES ANNUEL POUR " & UCase(cname) & "    " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                Else
                    iString = IIf(seq, "CAHIER DES NOTES SÉQUENTIEL", "CAHIER DES NOTES TRIMESTRIEL") & " POUR " & UCase(cname) & "    " & UCase(IIf(seq, Sequencename(CurrentSeq), Termname(CurrentTerm))) & "    " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                End If
            End If
            ' A non-empty DocLabel replaces the whole built title.
            If DocLabel <> "" Then iString = DocLabel
            ColWidth = Convert.ToInt32(g.MeasureString(iString, f).Width)
            RectangW = CType(f.GetHeight(g) + 0, Integer)
            g.DrawString(iString, f, Brushes.Black, (iH - ColWidth) / 2, TitleHight)
            TitleHight = TitleHight + RectangW + 5

            ' Captions are drawn rotated, so the widest of "End of Year" and captions 2 to SubNum
            ' becomes the height of the header band.
            iString = "End of Year"
            ColWidth = Convert.ToInt32(g.MeasureString(iString, fSm).Width)
            rightAlignSF.Alignment = StringAlignment.Center
            rightAlignSF.LineAlignment = StringAlignment.Center
            For I = 2 To SubNum
                iString = DT.Columns(I).Caption
                ColHeight = Convert.ToInt32(g.MeasureString(iString, fSm).Width)
                If ColHeight > ColWidth Then
                    ColWidth = ColHeight
                End If
            Next

            rectangY = ColWidth + TitleHight
            ColMXWidth = 30

            LineSpan = 5
            iRowHeight = 120
            ' For example, if PR.Height is 1100, then (1100 - 120 - 150) / 2 = 415 and 415 - 200 =
            ' 215. Narrow pages are clamped to 40.
            rectangX = -200 + ((PR.Height - iRowHeight - 150) / 2)
            If rectangX < 40 Then rectangX = 40
            g.ResetTransform()
            rectXLim = 250
            ' The origin moves to the table's left edge at the bottom of the header band. The
            ' fixed headers for serial, registration number and name are drawn above it, at
            ' negative y.
            g.TranslateTransform(rectangX, rectangY)
            ColHeight = Convert.ToInt32(g.MeasureString("00.00", fSm).Width)
            iString = "No."
            If lng = "en" Then iString = "S/N"
            g.DrawString(iString, fSm, Brushes.Black, 0, 0 - ColHeight)
            g.DrawRectangle(pn, 0, -ColWidth, 30, ColWidth)
            iString = "Matricule"
            If lng = "en" Then iString = "Reg. Num"
            g.DrawString(iString, fSm, Brushes.Black, 30, 0 - ColHeight)
            g.DrawRectangle(pn, 30, -ColWidth, 60, ColWidth)
            iString = "     Nom et Prénom de l'élève"
            If lng = "en" Then iString = "     Student's Name"
            g.DrawRectangle(pn, 0, 0, 1, 1)
            g.DrawString(iString, fSm, Brushes.Black, 90, 0 - ColHeight)
            g.DrawRectangle(pn, 90, -ColWidth, rectXLim - 90, ColWidth)
            rect = New Rectangle(0, 0, 0, ColHeight)
            Dim ColC As Integer = 0
            ' Printing resumes at YData, the first row not yet printed on an earlier page.
            For iy = YData To DT.Rows.Count - 1
                If iy = YData Then
                    ColC = 0
                    ' Column headers are drawn only on the first row of each page. After the -90
                    ' degree rotation, growing rectangY moves the headers rightward, starting 250
                    ' units in, past the name column.
                    g.RotateTransform(-90)
                    rectangY = rectXLim
                    ' Every column gets the width of "000.00" plus 2. XDataLim records the last
                    ' column drawn. The loop stops once 120 units or less of PR.Height remain, and
                    ' the column that triggered the stop is still included.
                    For ix = XData To DT.Columns.Count - 1
                        If ix = DT.Columns.Count - 1 Then
                            ColHeight = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        ElseIf ix = DT.Columns.Count - 4 Then
                            ColHeight = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        ElseIf ix = DT.Columns.Count - 3 Then
                            ColHeight = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        Else
                            ColHeight = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        End If
                        iString = DT.Columns(ix).Caption
                        RectangH = fSm.GetHeight(g)
                        g.DrawString(iString, fSm, Brushes.Black, 0, rectangY + (ColHeight - RectangH) \ 2)
                        g.DrawRectangle(pn, 0, rectangY, ColWidth, ColHeight + 2)
                        rectangY = rectangY + ColHeight + 2
                        ColC = ColC + 1
                        If PR.Height - rectangY <= 120 Then
                            XDataLim = ix
                            Exit For
                        End If
                        XDataLim = ix
                    Next
                    ' Undoing the rotation before the rows is required, since rows are drawn in
                    ' page coordinates. TitleHight drops below the header band.
                    g.ResetTransform()
                    TitleHight = TitleHight + ColWidth
                    ColWidth = ColHeight
                    ColHeight = CType(fSm.GetHeight(g), Integer)
                    iString = "Coefficients"
                    ColC = 0
                    rectangY = rectXLim + rectangX
                End If
                ColHeight = CType(fSm.GetHeight(g), Integer)
                LineSpan = 0
                ' Rows with an empty name draw nothing, yet they still take a row of height.
                If DT.Rows(iy)(1).ToString().Length > 0 Then
                    rect = New Rectangle(rectangX, TitleHight, 30, ColHeight + 2 - LineSpan)
                    g.DrawRectangle(pn, rect)
                    ' The serial number is the table row index plus one, not a count of printed
                    ' rows.
                    g.DrawString(" " & (iy + 1), fSm, Brushes.Black, rect)
                    rect = New Rectangle(rectangX + 30, TitleHight, 60, ColHeight + 2 - LineSpan)
                    g.DrawRectangle(pn, rect)
                    g.DrawString(DT.Rows(iy)(0), fSm, Brushes.Black, rect)
                    rect = New Rectangle(rectangX + 90, TitleHight, rectXLim - 90, ColHeight + 2 - LineSpan)
                    g.DrawRectangle(pn, rect)
                    g.DrawString(" " & DT.Rows(iy)(1), fSm, Brushes.Black, rect)
                    ColC = 0
                    ' Data cells begin right of the name column, at rectangX + 250, and cover only
                    ' the column band XData to XDataLim.
                    rectangXLim = rectXLim + rectangX
                    For ix = XData To XDataLim
                        If ix = DT.Columns.Count - 1 Then
                            ColWidth = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        ElseIf ix = DT.Columns.Count - 4 Then
                            ColWidth = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        ElseIf ix = DT.Columns.Count - 3 Then
                            ColWidth = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        Else
                            ColWidth = Convert.ToInt32(g.MeasureString("000.00", fSm).Width)
                        End If
                        rect = New Rectangle(rectangXLim, TitleHight, ColWidth + 2, 2 + ColHeight)
                        g.DrawRectangle(pn, rect)
                        ' Marks are coloured by comparing them with _pm: below it uses the failed
                        ' brush, otherwise the passed brush. The last two table rows are always
                        ' black.
                        If ix > 1 And iy < DT.Rows.Count - 2 Then
                            If xVal(DT.Rows(iy)(ix).ToString()) < _pm Then
                                br = bd
                            Else
                                br = bp
                            End If
                        Else
                            br = Brushes.Black
                        End If
                        ' The last column is centered. Other mark columns are right-aligned inside
                        ' a rectangle 4 units narrower, which leaves a margin from the border.
                        If ix = DT.Columns.Count - 1 Then
                            rightAlignSF.Alignment = StringAlignment.Center
                        ElseIf ix > 1 Then
                            rightAlignSF.Alignment = StringAlignment.Far
                            rect.Width = rect.Width - 4
                        Else
                            rightAlignSF.Alignment = StringAlignment.Near
                        End If
                        g.DrawString(DT.Rows(iy)(ix).ToString(), fSm, br, rect, rightAlignSF)
                        rectangXLim = rectangXLim + ColWidth + 2
                    Next
                End If
                TitleHight = TitleHight + (ColHeight + 2 - LineSpan)
                ' The usual bottom margin is 60. On the fifth row from the end, when TeacherSign
                ' is set, 210 units must stay free, or the page breaks there.
                Dim stepp As Integer = 60
                If iy = DT.Rows.Count - 5 Then
                    If TeacherSign Then stepp = 210
                End If
                ' The next call resumes at row iy + 1 with the same column band. Because iy then
                ' equals YData, the headers are drawn again.
                If TitleHight > PR.Width - stepp Then
                    e.HasMorePages = True
                    YData = iy + 1
                    DisposeAll(f, fSm, pn, bd, bp, rightAlignSF)
                    Exit Sub
                End If
            Next

            ' All rows are done. If columns remain, every row is printed again for the next column
            ' band, starting at XDataLim + 1.
            YData = 0
            If XDataLim < SubNum Then
                XData = XDataLim + 1
                e.HasMorePages = True
                DisposeAll(f, fSm, pn, bd, bp, rightAlignSF)
                Exit Sub
            End If
            ' Resetting XData and XDataLim to 2 makes the next print job start again at the first
            ' mark column.
            e.HasMorePages = False
            XDataLim = 2
            XData = 2
            DisposeAll(f, fSm, pn, bd, bp, rightAlignSF)
        End Sub
        ''' <summary>
        ''' Columns must exist before readMarks fills the table.
        ''' </summary>
        Public Sub ReadData()
            ReadTerms()
            readMarks()
        End Sub
        Private Sub ReadTerms()
            ' Columns 0 and 1 hold the registration number and name that MasterSheet prints in its
            ' fixed columns.
            DT.Columns.Add("x")
            DT.Columns.Add("xx")
            ' Only ext indexes 1 to 3 are used. An exam column is added only when its percentage
            ' is positive, so the number of columns, and the last-column index MasterSheet relies
            ' on, depend on these settings.
            Dim ext(3) As Decimal
            ext(1) = ExamPercent1("")
            ext(2) = ExamPercent2("")
            ext(3) = ExamPercent3("")
            ' With all three exams the annual layout has 15 columns, indexes 0 to 14. With none it
            ' has 12.
            If ann Then
                DT.Columns.Add("Seq 1")
                DT.Columns.Add("Seq 2")
                If ext(1) > 0 Then
                    DT.Columns.Add("Exam 1")
                End If
                DT.Columns.Add("Term 1 Avg")

                DT.Columns.Add("Seq 3")
                DT.Columns.Add("Seq 4")
                If ext(2) > 0 Then
                    DT.Columns.Add("Exam 2")
                End If
                DT.Columns.Add("Term 2 Avg")

                DT.Columns.Add("Seq 5")
                DT.Columns.Add("Seq 6")
                If ext(3) > 0 Then
                    DT.Columns.Add("Exam 3")
                End If
                DT.Columns.Add("Term 3 Avg")

                DT.Columns.Add("Annual Avg")
            Else
                ' The current term picks its two sequences. For term 2, ss = 3, which gives "Seq
                ' 3" and "Seq 4". CurrentTerm must be 1 to 3 for ext(CurrentTerm) to stay within
                ' the array.
                Dim ss As Integer = (2 * CurrentTerm) - 1
                DT.Columns.Add("Seq " & ss)
                DT.Columns.Add("Seq " & (ss + 1))

                If ext(CurrentTerm) > 0 Then
                    DT.Columns.Add("Exam " & CurrentTerm)
                End If
                DT.Columns.Add("Term Avg")
            End If
        End Sub
    End Class
End Class
