' Prints timetables from GTT, one landscape page per class in ClassList or per teacher in
' Teachers. PrintTable loads the period rows, weekday columns and break flags, attaches Table as
' the page handler and prints or previews. Table draws the page for the entry at curPos: a school
' header, a title row, then a grid with periods down the side and weekdays across the top. Break
' periods are hatched first, then grid lines and cell text are drawn over them. After each page
' curPos advances and another page is requested until the list is used up. curPos then goes back
' to 0, so the same document can be rendered again, for example printed from the preview.
Imports System.Drawing.Printing
Public Class PrintTimeTable
    Private printDocument1 As New PrintDocument
    Private printPreviewDialog1 As New PrintPreviewDialog
    Private printDialog1 As New PrintDialog
    ''' <summary>
    ''' PrintableArea is read in portrait terms, so the drawing code uses PR.Width as the page's
    ''' height and PR.Height as its width.
    ''' </summary>
    Dim PR As RectangleF
    ''' <summary>
    ''' Each entry is split on "-" into class, series and stream ids.
    ''' </summary>
    Public ClassList As List(Of String)
    ''' <summary>
    ''' Setting Teachers switches PrintTable to staff timetables; IsClassTimeTable is never set back
    ''' to True on this instance.
    ''' </summary>
    Public Teachers As List(Of String)

    ''' <summary>
    ''' curPos is the index, in ClassList or Teachers, of the entry for the page being drawn.
    ''' </summary>
    Dim curPos As Integer = 0
    Private IsClassTimeTable As Boolean = True
    Dim DT As New DataTable
    Dim DTimes, WDays, GTimes As DataTable
    Public Sub PrintTable(Optional preview As Boolean = True)
        If GTT Is Nothing Then
            MsgBox("Time table has no data")
            Exit Sub
        End If
        Try
            ' DTimes gives one grid row per distinct pp, WDays one column per day in day_id order,
            ' and GTimes may hold several period ids sharing the same pp.
            DTimes = getdatatable("SELECT weekdays.id, pp FROM periods INNER JOIN weekdays ON (weekdays.tt_profiles_id=periods.tt_profiles_id) GROUP BY pp ORDER BY pp", "", True, 0)
            WDays = getdatatable("SELECT id, dd FROM weekdays ORDER BY day_id", "", True, 0)
            GTimes = getdatatable("SELECT id, pp, break FROM periods ORDER BY pp", "", True, 0)
            printDialog1.UseEXDialog = True
            SetA4Paper(printDocument1)
            AddHandler printDocument1.PrintPage, AddressOf Table
            printDocument1.DocumentName = "Class Time Table"
            If Teachers IsNot Nothing Then
                printDocument1.DocumentName = "Staff Time Table"
                IsClassTimeTable = False
            End If
            If printDialog1.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = True
                PR = printDocument1.DefaultPageSettings.PrintableArea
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
            MsgBox(ex.Message, MsgBoxStyle.Information, "Time Table print error")
        End Try
    End Sub
    Public Sub Table(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim pe As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives it, down (PR.Width) and across (PR.Height) as for landscape.
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, pe.VisibleClipBounds.Height, pe.VisibleClipBounds.Width)
        Dim sL As StringFormat = New StringFormat
        sL.Alignment = StringAlignment.Near
        sL.LineAlignment = StringAlignment.Center
        Dim sf As StringFormat = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        Dim sR As StringFormat = New StringFormat
        sR.Alignment = StringAlignment.Far
        sR.LineAlignment = StringAlignment.Center
        Dim myFont As Font = Nothing
        Dim F As Font = Nothing
        Dim gridPen As New Pen(Color.Black, 1)
        Dim subjectFont As New Font("Arial", 12, FontStyle.Bold)
        Dim nameFont As New Font("Arial", 10, FontStyle.Italic)
        Dim t As Integer
        Dim old As Integer
        Dim R As Rectangle

        Try
            F = New Font("Arial", 14)
            ' Layout sizes are in the page's default units, hundredths of an inch.
            Dim cellwidth As Integer = 130
            Dim cellhight As Integer = 35
            Dim lefOffset As Integer = 50
            Dim topoffset As Integer = 50

            Dim CName As String = "CLASS TIME TABLE"
            Dim sn As String = ""
            Dim wsn As String = ""
            Dim line2 As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            Dim dv As New DataView(GTT)
            Dim C() As String
            If IsClassTimeTable Then
                sn = "CLASS TIME TABLE          "
                ' If curPos is past the end of the list, no filter is applied and the title name
                ' stays empty.
                If curPos < ClassList.Count Then
                    C = ClassList(curPos).Split("-")
                    wsn = Classname(C(0), C(1), C(2))
                    dv.RowFilter = String.Format("Class={0} AND Series={1} AND Stream={2}", C(0), C(1), C(2))
                End If
            Else
                sn = "TEACHER'S TIME TABLE          "
                If curPos < Teachers.Count Then
                    wsn = Dlookup("tname", "staff", "tnum = '" & Replace(Teachers(curPos), "'", "''") & "'", False)
                    dv.RowFilter = String.Format("Staff='{0}'", Teachers(curPos))
                End If
            End If

            DT = dv.ToTable

            CName = Schoolnames(0)
            F.Dispose()
            F = New Font("Arial", 15, FontStyle.Bold)
            ' The header height is the school name's wrapped height within the page width minus
            ' both margins, plus 5; the title row below reuses the same height.
            Dim lnghth As Integer = CInt(pe.MeasureString(CName, F, CInt(PR.Height - 2 * lefOffset)).Height + 5)
            pe.DrawString(CName, F, Brushes.Black, New Rectangle(lefOffset, topoffset, PR.Height - 2 * lefOffset, lnghth), sf)
            topoffset += lnghth + 3

            F.Dispose()
            F = New Font("Arial", 14, FontStyle.Regular)
            Dim titleRect As Rectangle = New Rectangle(lefOffset, topoffset, PR.Height - 2 * lefOffset, lnghth)
            ' The three strings share one rectangle and are aligned left, centre and right.
            pe.DrawString(sn, F, Brushes.Black, titleRect, sL)
            pe.DrawString(wsn, F, Brushes.Black, titleRect, sf)
            pe.DrawString(line2, F, Brushes.Black, titleRect, sR)
            topoffset = CInt(topoffset + (F.GetHeight(pe) + 3))

            Dim n As Integer
            Dim l As Integer
            Dim m As Integer
            ' Column width n shares the page width, after both margins and the 130-unit label
            ' column, among the weekdays. With 1100 units and 5 days, n = (1100 - 230) / 5 = 174.
            ' Row height m shares what is left below the header rows among the periods. With no
            ' weekdays or periods the division gives infinity, CInt throws, and the catch reports
            ' the error.
            n = CInt((PR.Height - (2 * lefOffset + cellwidth)) / WDays.Rows.Count)
            m = CInt((PR.Width - (lefOffset + topoffset + cellhight)) / DTimes.Rows.Count)
            ' The empty corner cell above the period labels.
            R = New Rectangle(lefOffset, topoffset, cellwidth, cellhight)
            pe.DrawRectangle(gridPen, R)

            myFont = New Font("Arial", 12, FontStyle.Bold)
            Dim x As Integer = lefOffset
            Dim y As Integer = topoffset + cellhight
            For t = 0 To DTimes.Rows.Count - 1
                R = New Rectangle(x, y, cellwidth, m)
                pe.DrawRectangle(gridPen, R)
                pe.DrawString(DTimes.Rows(t)("pp"), myFont, Brushes.Black, R, sf)
                y += m
            Next

            ' After the period loop, R is the last label cell (or the corner cell if there are
            ' none), so x lands at lefOffset + cellwidth.
            x = R.Right
            y = topoffset
            For t = 0 To WDays.Rows.Count - 1
                R = New Rectangle(x, y, n, cellhight)
                pe.DrawRectangle(gridPen, R)
                pe.DrawString(WDays.Rows(t)("dd"), myFont, Brushes.Black, R, sf)
                x += n
            Next
            x = lefOffset + cellwidth
            ' First pass: hatch break periods so the grid lines and text of the second pass are
            ' drawn on top.
            For l = 0 To WDays.Rows.Count - 1
                y = topoffset + cellhight
                dv = New DataView(DT)
                dv.RowFilter = "Day=" & WDays.Rows(l)("id")
                Dim dtd As DataTable = dv.ToTable
                For t = 0 To DTimes.Rows.Count - 1
                    R = New Rectangle(x, y, n, m)
                    dv = New DataView(GTimes)
                    dv.RowFilter = "pp='" & DTimes.Rows(t)("pp") & "'"
                    Dim dd As DataTable = dv.ToTable
                    If dd.Rows.Count > 0 Then
                        ' The break flag is taken from the first period that matches this pp.
                        If CBool(dd.Rows(0)("break")) Then
                            Dim dbrush As System.Drawing.Drawing2D.HatchBrush
                            dbrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LightUpwardDiagonal, System.Drawing.Color.Gray, System.Drawing.Color.White)
                            pe.FillRectangle(dbrush, R)
                            dbrush.Dispose()
                        End If

                    End If
                    y += m
                Next
                x += n
            Next


            x = lefOffset + cellwidth
            For l = 0 To WDays.Rows.Count - 1
                y = topoffset + cellhight
                dv = New DataView(DT)
                dv.RowFilter = "Day=" & WDays.Rows(l)("id")
                Dim dtd As DataTable = dv.ToTable
                For t = 0 To DTimes.Rows.Count - 1
                    R = New Rectangle(x, y, n, m)
                    pe.DrawRectangle(gridPen, R)
                    dv = New DataView(GTimes)
                    dv.RowFilter = "pp='" & DTimes.Rows(t)("pp") & "'"
                    Dim dd As DataTable = dv.ToTable
                    If dd.Rows.Count > 0 Then
                        Dim spds As String = ""
                        ' The ids of all periods sharing this pp are joined, for example "4,9", so
                        ' "Period IN (4,9)" finds this day's entry whichever period id it uses.
                        For tm = 0 To dd.Rows.Count - 1
                            If tm > 0 Then spds += ","
                            spds &= dd.Rows(tm)("id")
                        Next
                        dv = New DataView(dtd)
                        dv.RowFilter = "Period IN (" & spds & ")"
                        Dim dtp As DataTable = dv.ToTable
                        If dtp.Rows.Count > 0 Then
                            ' The subject takes the top two thirds of the cell and the name the
                            ' bottom third; with m = 74 these are 49 and 25 units high.
                            R = New Rectangle(x, y, n, CInt(2 * m / 3))
                            CName = dtp.Rows(0)("SubjectT")
                            FitText(pe, CName, subjectFont, Brushes.Black, R, sf)
                            R = New Rectangle(x, CInt(y + 2 * m / 3), n, CInt(m / 3))
                            If IsClassTimeTable Then
                                CName = dtp.Rows(0)("StaffT")
                            Else
                                CName = dtp.Rows(0)("ClassName")
                                ' In staff mode the first class is shown, plus a count of the
                                ' rest: two matches give " (+1 other)" and three give " (+2
                                ' others)".
                                If dtp.Rows.Count > 1 Then
                                    If dtp.Rows.Count = 2 Then
                                        CName += String.Format(" (+{0} other)", dtp.Rows.Count - 1)
                                    Else
                                        CName += String.Format(" (+{0} others)", dtp.Rows.Count - 1)
                                    End If
                                End If
                            End If
                            ' Names starting with "#" are printed blank.
                            If CName.StartsWith("#") Then CName = ""
                            FitText(pe, CName, nameFont, Brushes.Black, R, sf)
                        End If
                    End If
                    y += m
                Next
                x += n
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error printing")
        Finally
            gridPen.Dispose()
            subjectFont.Dispose()
            nameFont.Dispose()
            If F IsNot Nothing Then F.Dispose()
            If myFont IsNot Nothing Then myFont.Dispose()
        End Try
        ' curPos advances even when drawing failed, so a page that fails is not requested again
        ' and again.
        curPos += 1
        If IsClassTimeTable Then
            If curPos < ClassList.Count Then e.HasMorePages = True
        Else
            If curPos < Teachers.Count Then e.HasMorePages = True
        End If
        ' The reset lets a later print run, such as printing from the preview, start again at the
        ' first class or teacher.
        If Not e.HasMorePages Then curPos = 0
    End Sub

End Class
