' Prints a student's progress report (transcript) through a PrintDocument, with one page per entry
' in the class list passed to PrintTranscript. PrintTranscript stores that list and the student
' number in fields, shows the print dialog, and then either previews or prints; every page is
' drawn by the PrintPage handler aa. For each page, aa reloads the subjects, classes, marks and
' student details into the shared fields. It then draws a header block, a grid with a coefficient
' column and three term columns per class, and rows for terminal averages, ranks and annual
' averages. listID tracks which list entry the next page shows, and it is reset to 0 after the
' last page so the document can be rendered again.
Imports System.Drawing.Printing
Imports SIMS.DBmodule
Imports MySql.Data.MySqlClient
Public Class Transcript : Implements IDisposable
    ''' <summary>
    ''' When True, PrintTranscript opens a maximized preview window instead of sending the document
    ''' straight to the printer.
    ''' </summary>
    Public preview As Boolean = True
    Public longname As Boolean = False
    ''' <summary>
    ''' SBJ holds one row per subject (id, title, type id, type name) and Classes holds one row per
    ''' class year (class id, academic year text, class name, year id, level); both are refilled on
    ''' every page.
    ''' </summary>
    Dim SBJ As New DataTable, Classes As New DataTable, TB As New DataTable, MyLabel As Font = New System.Drawing.Font("arial", 9), MyData As Font = New System.Drawing.Font("Courier New", 10)
    ''' <summary>
    ''' student holds the columns read by ReadStudent in query order (index 6 is never filled);
    ''' Cycle is looked up from the page's class and selects the transcript settings row.
    ''' </summary>
    Dim student(7) As String, Cycle As Integer = 1, classesList As List(Of Hashtable), studID As String
    Dim printDocument1 As New PrintDocument
    Dim printPreviewDialog1 As New PrintPreviewDialog
    ''' <summary>
    ''' Index into classesList of the entry the next PrintPage call renders.
    ''' </summary>
    Dim printDialog1 As New PrintDialog, listID As Integer = 0
    ''' <summary>
    ''' Stops Dispose from releasing the tables and detaching the handler a second time.
    ''' </summary>
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Entry point: stores the class list and student number, prepares the document, and lets the
    ''' user pick a printer. Nothing is drawn here; drawing happens in aa when the preview or print
    ''' job requests pages.
    ''' </summary>
    Sub PrintTranscript(StudentID As String, clses As List(Of Hashtable))
        classesList = clses
        printDialog1.UseEXDialog = True
        studID = StudentID
        ' An empty list shows a message and returns before any handler is attached or any dialog
        ' is opened.
        If classesList.Count > 0 Then
            listID = 0
        Else
            MessageBox.Show("No data")
            Exit Sub
        End If

        ' PaperSize takes hundredths of an inch, so this sets a portrait page of 8.30 by 11.50
        ' inches.
        Dim PPSize As New Printing.PaperSize("A4", 830, 1150)
        printDocument1.DefaultPageSettings.PaperSize = PPSize
        printDocument1.DefaultPageSettings.Landscape = False
        ' Every call attaches aa again. Dispose detaches it once.
        AddHandler printDocument1.PrintPage, AddressOf aa
        printDocument1.DocumentName = "Transcript__" & StudentID
        Try
            ' Printer settings are copied only when the user confirms, and landscape is forced off
            ' again because the chosen printer settings may override the default page settings.
            If printDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
                If preview Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = myicon
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    ' The preview dialog renders all pages by raising PrintPage until HasMorePages
                    ' is False, so listID has to be back at 0 afterwards for a later print from
                    ' the preview.
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, 0 + 64, "Transcript print error")
        End Try
    End Sub

    ''' <summary>
    ''' PrintPage handler that draws one full transcript page for classesList(listID). Any exception
    ''' in the drawing is shown with its stack trace, and the page is left as far as it got.
    ''' </summary>
    Sub aa(sender As Object, e As PrintPageEventArgs)
        Dim OldYPOS As Integer, FHeader As Font
        Dim ClassWidth As Integer
        Dim xDestAddr As Integer, XMkStartAddr As Integer, xCoefStartAddr As Integer, XMkEndStartAddr As Integer
        Dim yDestAddr As Integer, yMkStartAddr As Integer
        Dim MXchars As Integer, MXWordWidth As Integer
        Dim mkRow As Integer, tm As Integer, TermCol As Integer, termNo As Integer, clsNo As Integer, total As Decimal

        ReadProfile()
        Try
            ' Each key of the hashtable is an academic-year id and each value is a class id. They
            ' are collected as a class-id list for the subject query and as "year-class" strings,
            ' e.g. key 5 with value 12 gives "5-12".
            Dim z As Hashtable = classesList(listID), clsStr As New List(Of String), clsID As New List(Of String)
            Dim idx As Integer = 0
            For Each k As Integer In z.Keys
                idx = CInt(z(k))
                clsStr.Add(idx)
                clsID.Add(k & "-" & idx)

            Next
            ' Cycle comes from the class id of the last entry enumerated, because idx still holds
            ' that value after the loop.
            Cycle = Dlookup("cycle", "classes", "id=" & idx, False)

            clsStr.Reverse() : clsID.Reverse()
            Dim CIDX As Integer = 0

            ' The order matters. ReadClasses fills Classes, which the field-of-study lookup and
            ' the grid use. ReadData fills MKS, which the subject rows search. ReadStudent fills
            ' student, whose number drives the year queries and the ranks.
            ReadSubjects(studID, clsStr)
            ReadClasses(studID, clsID)
            CIDX = Classes.Rows.Count
            ReadData(studID)
            ReadStudent(studID)

            Dim g As Graphics = e.Graphics, FLabel As Font = New System.Drawing.Font("Times New Roman", 9), F As New Font("Arial", 9, FontStyle.Bold), F2 As Font
            yDestAddr = 50 : xDestAddr = 30 : yMkStartAddr = 0

            yMkStartAddr = CInt(FLabel.GetHeight(g))
            xCoefStartAddr = 0
            Dim r As Rectangle = e.PageBounds

            Dim p As New Pen(Brushes.Black, 1), BgBrush As Brush = Brushes.Silver
            XMkStartAddr = xDestAddr
            Dim strPrint As String = ""
            Dim sf As StringFormat = New StringFormat(), stringFormat As StringFormat = New StringFormat(), sfField As StringFormat = New StringFormat()
            sf.LineAlignment = StringAlignment.Center : sf.Alignment = StringAlignment.Near
            stringFormat.LineAlignment = StringAlignment.Center : stringFormat.Alignment = StringAlignment.Center
            sfField.LineAlignment = StringAlignment.Center : sfField.Alignment = StringAlignment.Far


            'Print title
            yDestAddr = Header(g, False)
            ' Header returns the y position below the printed school header, and drawing continues
            ' from there.
            yMkStartAddr = CInt(FLabel.GetHeight(g))
            Dim R9 As New Rectangle(xDestAddr, yDestAddr, CInt(r.Width / 2), yMkStartAddr)
            ' The reference suffix comes from the first segment of the transcript settings string;
            ' see ReadSettings.
            strPrint = "REF: _________/" & ReadSettings(Cycle, "ref")
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)
            ' The rectangle spans the full printable width, and sfField aligns the place-and-date
            ' line to the right edge.
            R9 = New Rectangle(xDestAddr, yDestAddr, r.Width - 2 * xDestAddr, yMkStartAddr)
            strPrint = SchData(5) & ", the ___________________"
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sfField)

            ' Each block moves down by the height of the last line plus a fixed gap in page units.
            yDestAddr = yDestAddr + CInt(yMkStartAddr + 25)
            F2 = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
            yMkStartAddr = CInt(F2.GetHeight(g))

            R9 = New Rectangle(CInt((r.Width / 2 + 100)), yDestAddr, CInt(r.Width / 2), yMkStartAddr)
            strPrint = "THE PRINCIPAL"
            F2 = New Font("Arial", 10, FontStyle.Regular)
            yMkStartAddr = CInt(F2.GetHeight(g))
            R9 = New Rectangle(CInt((r.Width / 2 + 100)), yDestAddr, CInt(r.Width / 2), yMkStartAddr)
            strPrint = "LE PROVISEUR"

            F2 = New Font("Imprint MT Shadow", 14, FontStyle.Regular)
            yMkStartAddr = CInt(F2.GetHeight(g))
            R9 = New Rectangle(xDestAddr, yDestAddr, r.Width - 2 * xDestAddr, yMkStartAddr)
            strPrint = "PROGRESS REPORT (TRANSCRIPT)"
            g.DrawString(strPrint, F2, Brushes.Black, R9, stringFormat)


            yDestAddr = yDestAddr + CInt(yMkStartAddr + 20)
            yMkStartAddr = CInt(F.GetHeight(g))
            ' ===========Start by printing Student info=================
            ' Label:  Full Name : _________________________________________________
            strPrint = "Name and Surname:"
            ' Labels get a rectangle just wide enough for their measured text (plus 2), so the
            ' underlined value field can start right after them.
            R9 = New Rectangle(xDestAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)

            strPrint = student(1)
            R9 = New Rectangle(R9.X + R9.Width, yDestAddr, r.Width - (R9.X + R9.Width), yMkStartAddr)
            ' The underline runs from the start of the value to the right margin, i.e. page width
            ' minus xDestAddr.
            g.DrawLine(p, R9.X, R9.Y + yMkStartAddr + 1, R9.X + r.Width - R9.X - xDestAddr, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)


            yDestAddr = yDestAddr + CInt(yMkStartAddr + 10)
            yMkStartAddr = CInt(F.GetHeight(g))
            'Label: Date :   _____________   At   _________________________
            strPrint = "Date and Place of Birth:"
            R9 = New Rectangle(xDestAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
            ' XMkStartAddr carries the running x position across the fields of one line. It is
            ' reset to the left margin when a new line starts.
            XMkStartAddr = XMkStartAddr + R9.Width
            strPrint = student(3)
            ' The date field ends at mid-page. The "At:" label and the place of birth take the
            ' rest of the line.
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(r.Width / 2 - XMkStartAddr), yMkStartAddr)
            g.DrawLine(p, R9.X, R9.Y + yMkStartAddr + 1, XMkStartAddr + R9.Width, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)
            XMkStartAddr = XMkStartAddr + R9.Width
            strPrint = "    At:"
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)
            XMkStartAddr = XMkStartAddr + R9.Width + 10
            strPrint = student(4)

            R9 = New Rectangle(XMkStartAddr, yDestAddr, r.Width - XMkStartAddr - xDestAddr, yMkStartAddr)
            g.DrawLine(p, R9.X, R9.Y + yMkStartAddr + 1, XMkStartAddr + R9.Width, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)


            ' Label : Year of Admission | Registration number
            yDestAddr = yDestAddr + CInt(yMkStartAddr + 10)
            XMkStartAddr = xDestAddr
            strPrint = "Year of Admission:"
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
            XMkStartAddr = XMkStartAddr + R9.Width + 5
            ' The earliest academic year the student is registered in gives the admission year.
            ' Only the part before the first "-" (or "/") is kept, so a value "A-B" prints "A".
            strPrint = CStr(DMin("registration, acadyears", "academic_year", "acadyears_id=id AND students_snum='" & MySqlHelper.EscapeString(student(0)) & "'", False))
            If strPrint.Contains("-") Then strPrint = strPrint.Split("-")(0)
            If strPrint.Contains("/") Then strPrint = strPrint.Split("/")(0)
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(r.Width / 3 - XMkStartAddr), yMkStartAddr)
            g.DrawLine(p, R9.X, R9.Y + yMkStartAddr + 1, XMkStartAddr + R9.Width, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)


            XMkStartAddr = XMkStartAddr + R9.Width + 15
            strPrint = "  Admission No.:"
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
            XMkStartAddr = XMkStartAddr + R9.Width + 5
            strPrint = student(0)
            ' Each of the three fields on this line ends at a third of the page width.
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(2 * r.Width / 3 - XMkStartAddr), yMkStartAddr)
            g.DrawLine(p, XMkStartAddr, R9.Y + yMkStartAddr + 1, XMkStartAddr + R9.Width, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)

            XMkStartAddr = XMkStartAddr + R9.Width + 15
            strPrint = "Year of Completion:"
            R9 = New Rectangle(XMkStartAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)
            XMkStartAddr = XMkStartAddr + R9.Width + 5

            ' The latest registered academic year gives the completion year, taking the part after
            ' the separator. A value "A-B" prints "B".
            strPrint = DMax("registration, acadyears", "academic_year", "acadyears_id=id AND students_snum='" & MySqlHelper.EscapeString(student(0)) & "'", False)
            If strPrint.Contains("-") Then strPrint = strPrint.Split("-")(1)
            If strPrint.Contains("/") Then strPrint = strPrint.Split("/")(1)
            R9 = New Rectangle(XMkStartAddr, yDestAddr, r.Width - XMkStartAddr - xDestAddr, yMkStartAddr)
            g.DrawLine(p, XMkStartAddr, R9.Y + yMkStartAddr + 1, XMkStartAddr + R9.Width, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)

            yDestAddr = yDestAddr + yMkStartAddr + 10

            'Label : Field of Studies: _________________________________________________________________
            yMkStartAddr = CInt(F.GetHeight(g))
            strPrint = "Field of Studies:"
            R9 = New Rectangle(xDestAddr, yDestAddr, CInt(g.MeasureString(strPrint, FLabel).Width + 2), yMkStartAddr)
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)

            ' The field of study is the series of the student's registration in the year of the
            ' last Classes row.
            strPrint = Dlookup("fullname", "registration, series", "students_snum='" & MySqlHelper.EscapeString(student(0)) & "' AND acadyears_id=" & Classes.Rows(Classes.Rows.Count - 1)(3) & " AND class_series_series_id=id", False)

            R9 = New Rectangle(R9.X + R9.Width, yDestAddr, r.Width - (R9.X + R9.Width), yMkStartAddr)
            g.DrawLine(p, R9.X, R9.Y + yMkStartAddr + 1, R9.X + r.Width - R9.X - xDestAddr, R9.Y + yMkStartAddr + 1)
            g.DrawString(strPrint, F, Brushes.Black, R9, stringFormat)


            yDestAddr = yDestAddr + yMkStartAddr + 10
            ' Crit collects the academic-year text of every class as the column keys. classAvg
            ' gets one table per class and term, named "<year text>_<term>", e.g. "X_2", each
            ' holding every classmate's weighted average for that term.
            Dim Crit As New ArrayList, classAvg As New DataSet
            For i = 1 To Classes.Rows.Count 'Years
                Crit.Add(Classes.Rows(i - 1)(1))
                For k = 1 To 3
                    classAvg.Tables.Add(Classes.Rows(i - 1)(1) & "_" & k)
                    ReadTerminalAvg(student(0), Classes.Rows(i - 1)(3), k, classAvg.Tables(Classes.Rows(i - 1)(1) & "_" & k))
                Next

            Next

            MXchars = 0 : xCoefStartAddr = 0
            FLabel = New Font("Arial", 9, FontStyle.Bold)
            XMkStartAddr = xDestAddr

            ' Grid rows are the bold font height plus 5 pixels of padding. ClassWidth, the left
            ' band for group labels, is twice a padded row height.
            yMkStartAddr = yMkStartAddr + 5

            ClassWidth = 2 * (yMkStartAddr + 3)

            R9 = New Rectangle(xDestAddr, yDestAddr, ClassWidth, 3 * yMkStartAddr)
            g.DrawRectangle(p, R9)
            XMkStartAddr = XMkStartAddr + R9.Width

            ' The width left after the margins and the group band is split into units. Subject
            ' takes 5 units, and each class takes 3.5: three term columns plus a half-unit
            ' coefficient column. Example: width 830, band 46 and 3 classes give 724 / 15.5 ≈ 47
            ' per term column, 24 for coef, 235 for the subject column, and 165 per class block.
            MXchars = CInt((r.Width - 2 * xDestAddr - R9.Width) / (5 + 3.5D * Crit.Count))
            xCoefStartAddr = CInt(Math.Ceiling(0.5D * MXchars))
            MXWordWidth = MXchars * 5
            ' XMkEndStartAddr is the width of one class block (coef + three terms), used for the
            ' class name and year header cells.
            XMkEndStartAddr = MXchars * 3 + xCoefStartAddr
            R9 = New Rectangle(XMkStartAddr, yDestAddr, MXWordWidth, 3 * yMkStartAddr)
            g.DrawRectangle(p, R9)

            strPrint = "SUBJECT"
            ' The three-row-high corner cell is split by a diagonal: "SUBJECT" sits in its
            ' lower-left half and "SCORE/20" in its upper-right half.
            R9 = New Rectangle(XMkStartAddr, CInt((yDestAddr + 3 * yMkStartAddr / 2)), CInt((MXWordWidth / 2)), CInt(3 * yMkStartAddr / 2))

            g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)

            strPrint = "SCORE/20"
            R9 = New Rectangle(CInt((XMkStartAddr + MXWordWidth / 2)), yDestAddr, CInt((MXWordWidth / 2)), CInt(3 * yMkStartAddr / 2))
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
            g.DrawLine(p, XMkStartAddr, yDestAddr, XMkStartAddr + MXWordWidth, yDestAddr + 3 * yMkStartAddr)

            'Classes header
            XMkStartAddr = XMkStartAddr + MXWordWidth
            ' For each class, the header has three stacked rows: class name on a silver fill,
            ' academic year, then the Coef and Term 1–3 sub-columns.
            For A = 0 To Crit.Count - 1 'Col
                R9 = New Rectangle(XMkStartAddr, yDestAddr, XMkEndStartAddr, yMkStartAddr)
                strPrint = CStr(Classes.Rows(A)(2))
                'Background
                g.FillRectangle(BgBrush, R9)
                g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)

                g.DrawRectangle(p, R9)
                R9 = New Rectangle(XMkStartAddr, yDestAddr + yMkStartAddr, XMkEndStartAddr, yMkStartAddr)
                strPrint = CStr(Crit(A))
                g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
                g.DrawRectangle(p, R9)

                For past = 0 To 3
                    If past = 0 Then
                        strPrint = "Coef"
                        R9 = New Rectangle(XMkStartAddr, yDestAddr + 2 * yMkStartAddr, xCoefStartAddr, yMkStartAddr)
                        g.DrawRectangle(p, R9)

                        FitText(g, strPrint, FLabel, Brushes.Black, R9, stringFormat)
                    Else
                        strPrint = "Term " & past
                        R9 = New Rectangle(XMkStartAddr, yDestAddr + 2 * yMkStartAddr, MXchars, yMkStartAddr)
                        g.DrawRectangle(p, R9)

                        FitText(g, strPrint, FLabel, Brushes.Black, R9, stringFormat)

                    End If
                    ' R9.Width is the width of the cell just drawn, so the next sub-column starts
                    ' exactly at its right edge.
                    XMkStartAddr = XMkStartAddr + R9.Width
                Next

            Next

            Dim SubjType As String = "", GroupHeight As Integer = 0, TotalHeight As Integer = 0, AY As Integer = 0
            yDestAddr = yDestAddr + 3 * yMkStartAddr
            XMkStartAddr = xDestAddr
            FLabel = New Font("Arial", 9)
            Dim CLevel As Integer = -1, CTerm As Integer = -1, Consider As Boolean = False

            Try
                ' The current cycle's settings row gives the level and term that get special
                ' treatment. If the row is inactive, or reading or converting it fails, both stay
                ' -1, so no cell matches.
                If ReadSettings(Cycle, "active") Then
                    CLevel = CInt(ReadSettings(Cycle, "level"))
                    CTerm = CInt(ReadSettings(Cycle, "term"))
                Else
                    CLevel = -1
                    CTerm = -1
                End If
            Catch ex As Exception
            End Try

            ' A 2-pixel rule separates the header from the subject rows. OldYPOS stores the top of
            ' the first subject row for the end-of-course overlay.
            g.DrawLine(New Pen(Brushes.Black, 2), xDestAddr, yDestAddr, r.Width - xDestAddr, yDestAddr)
            yDestAddr = yDestAddr + 1
            OldYPOS = yDestAddr
            TermCol = 0
            Dim SRect As New Rectangle(20, 0, 500, 900)

            'Subject rows
            For row = 0 To SBJ.Rows.Count - 1
                ' Each subject row starts right of the group band with class 0 (AY) and term 1
                ' (tm).
                XMkStartAddr = xDestAddr + ClassWidth
                AY = 0
                mkRow = -1
                TermCol = 0
                tm = 1
                ' Column 0 is the subject title. Each class then uses four columns, so 3 classes
                ' give columns 0..12.
                For col = 0 To 4 * Crit.Count
                    ' TermCol counts columns inside a class block and wraps past 4 to move to the
                    ' next class. With one title column, column 5 is the first with TermCol = 5,
                    ' so it resets to 1 and AY becomes 1 (the second class's coef column).
                    If TermCol > 4 Then
                        TermCol = 1
                        AY = AY + 1
                    End If
                    If col = 0 Then
                        R9 = New Rectangle(XMkStartAddr, yDestAddr, MXWordWidth, yMkStartAddr)
                        g.DrawRectangle(p, R9)
                        strPrint = " " & SBJ.Rows(row)("subject_title").ToString()
                        g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)
                    Else
                        mkRow = -1
                        ' The first MKS row for this subject in this class's academic year
                        ' supplies both coef and term marks. With no match, mkRow stays -1 and the
                        ' cells show "/".
                        For mk = 0 To MKS.Rows.Count - 1
                            If MKS.Rows(mk)("ay") = Classes.Rows(AY)(3) And MKS.Rows(mk)("subj") = SBJ.Rows(row)("id") Then
                                mkRow = mk
                                Exit For
                            End If
                        Next
                        ' Every fourth column starting at 1 is a coefficient column, and tm is
                        ' reset there so the next three columns read t1, t2, t3.
                        If (col - 1) Mod 4 = 0 Then
                            If mkRow > -1 Then
                                strPrint = CStr(MKS.Rows(mkRow)("coef"))
                            Else
                                strPrint = "/"
                            End If
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, xCoefStartAddr, yMkStartAddr)
                            FitText(g, strPrint, FLabel, Brushes.Black, R9, stringFormat)
                            tm = 1
                            g.DrawRectangle(p, R9)
                        Else
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, MXchars, yMkStartAddr)
                            ' A cell whose term and class level match the cycle settings is left
                            ' empty and unbordered, and tm is not advanced. Consider then stays
                            ' True for the rest of the page, and it shortens the group separators
                            ' and triggers the end-of-course overlay.
                            If tm = CTerm And Classes.Rows(AY)(4) = CLevel Then
                                Consider = True
                            Else
                                If mkRow > -1 Then
                                    strPrint = MKS.Rows(mkRow)("t" & tm).ToString()
                                Else
                                    strPrint = "/"
                                End If
                                If strPrint <> "" Then
                                    Try
                                        ' Numeric marks print with two digits each side, e.g. 9.5
                                        ' becomes "09.50". Empty or non-numeric values print "/".
                                        strPrint = Format(CDec(strPrint), "00.00")
                                    Catch ex As Exception
                                        strPrint = "/"
                                    End Try
                                Else
                                    strPrint = "/"
                                End If
                                g.DrawString(strPrint, FLabel, Brushes.Black, R9, stringFormat)
                                g.DrawRectangle(p, R9)
                                tm = tm + 1
                            End If
                        End If
                    End If
                    TermCol = TermCol + 1
                    XMkStartAddr = XMkStartAddr + R9.Width
                Next
                yDestAddr = yDestAddr + yMkStartAddr
                GroupHeight = GroupHeight + yMkStartAddr
                Dim GroupEnd As Boolean = False
                ' Rows arrive ordered by subject type id (column 2). A group ends at the last row
                ' or when the next row's type differs, and SubjType then moves to that next type.
                If SubjType = "" Then
                    SubjType = CStr(SBJ.Rows(row)(2))
                End If
                If row = SBJ.Rows.Count - 1 Then
                    GroupEnd = True
                ElseIf SBJ.Rows(row + 1)(2).ToString() <> SubjType Then
                    GroupEnd = True
                    SubjType = CStr(SBJ.Rows(row + 1)(2))
                End If
                If GroupEnd Then
                    Using sepPen As New Pen(Brushes.Black, 2)
                        If Consider Then
                            ' When the blank end-of-course column is in use, the separator stops
                            ' one term column short so it does not cross that column.
                            g.DrawLine(sepPen, xDestAddr, yDestAddr, XMkStartAddr - MXchars, yDestAddr)
                        Else
                            g.DrawLine(sepPen, xDestAddr, yDestAddr, XMkStartAddr, yDestAddr)
                        End If
                    End Using
                    yDestAddr = yDestAddr + 1
                    GroupHeight = GroupHeight + 1
                    ' Moving the origin to the group's bottom edge and rotating 270 degrees makes
                    ' rotated x run up the page and rotated y run right. The rectangle then covers
                    ' the group band from the group's top to its bottom, and the label reads
                    ' bottom to top.
                    g.TranslateTransform(0, yDestAddr)
                    g.RotateTransform(270)
                    R9 = New Rectangle(0, xDestAddr, GroupHeight, ClassWidth)
                    g.FillRectangle(BgBrush, R9)
                    g.DrawRectangle(p, R9)
                    strPrint = CStr(SBJ.Rows(row)(3))
                    Using groupFont As New Font("Arial", 9, FontStyle.Bold)
                        FitText(g, strPrint, groupFont, Brushes.Black, R9, stringFormat)
                    End Using
                    ' Without this reset, the next subject rows would be drawn in the rotated
                    ' coordinate system.
                    g.ResetTransform()
                    TotalHeight = TotalHeight + GroupHeight
                    GroupHeight = 0
                End If
            Next

            'Averages and ranks
            XMkStartAddr = xDestAddr
            ' AnnualList gets one list per class on the terminal-average line. The annual line
            ' then averages the first Crit.Count of them.
            Dim AnnualList As New ArrayList
            ' Silver background behind the three summary rows. The group band next to them is
            ' filled gray.
            R9 = New Rectangle(XMkStartAddr + ClassWidth, yDestAddr, CInt(MXWordWidth + 3.5D * MXchars * Crit.Count), 3 * yMkStartAddr)
            g.FillRectangle(Brushes.Silver, R9)
            R9 = New Rectangle(XMkStartAddr, yDestAddr, ClassWidth, 3 * yMkStartAddr)
            g.DrawRectangle(p, R9)
            g.FillRectangle(Brushes.Gray, R9)
            TermCol = 0
            AY = 0
            FHeader = New Font("Arial", 9, FontStyle.Bold)
            For ln = 0 To 2
                XMkStartAddr = xDestAddr + ClassWidth
                termNo = 1
                clsNo = -1
                For col = 0 To 4 * Crit.Count
                    If TermCol > 4 Then
                        TermCol = 1
                        AY = AY + 1
                    End If
                    ' On the annual line, each class gets one merged cell spanning its coef and
                    ' three term columns. Term columns only advance termNo and draw nothing.
                    If ln = 2 Then
                        If col = 0 Then
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, MXWordWidth, yMkStartAddr)
                            g.DrawRectangle(p, R9)
                            strPrint = " ANNUAL AVERAGE"
                            g.DrawString(strPrint, FHeader, Brushes.Black, R9, sf)
                            XMkStartAddr = XMkStartAddr + R9.Width
                        ElseIf (col - 1) Mod 4 = 0 Then
                            clsNo = clsNo + 1
                            strPrint = ""
                            termNo = 1
                            Try
                                total = 0
                                For n = 0 To AnnualList(clsNo).count - 1
                                    total = total + CDec(AnnualList(clsNo)(n))
                                Next
                                If AnnualList(clsNo).count > 0 Then
                                    strPrint = Format(total / AnnualList(clsNo).count, "00.00")
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            If Consider And ln + 1 = CTerm And col = 4 * Crit.Count Then
                                R9 = New Rectangle(XMkStartAddr, yDestAddr, 2 * MXchars + xCoefStartAddr, yMkStartAddr)
                            Else
                                ' 3 * MXchars + xCoefStartAddr equals one class block, so the
                                ' merged cell lines up with the grid above.
                                R9 = New Rectangle(XMkStartAddr, yDestAddr, 3 * MXchars + xCoefStartAddr, yMkStartAddr)
                            End If
                            g.DrawString(strPrint, FHeader, Brushes.Black, R9, stringFormat)
                            g.DrawRectangle(p, R9)
                            XMkStartAddr = XMkStartAddr + R9.Width
                        Else
                            termNo = termNo + 1
                        End If
                    Else
                        If col = 0 Then
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, MXWordWidth, yMkStartAddr)
                            g.DrawRectangle(p, R9)
                            If ln = 0 Then
                                strPrint = " TERMINAL AVERAGE"
                            Else
                                strPrint = " Rank"
                            End If
                            g.DrawString(strPrint, FHeader, Brushes.Black, R9, sf)
                        ElseIf (col - 1) Mod 4 = 0 Then
                            strPrint = ""
                            ' The coefficient column is left blank on the average and rank lines.
                            ' Reaching it marks the start of the next class, so clsNo advances and
                            ' a new list is added.
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, xCoefStartAddr, yMkStartAddr)
                            FitText(g, strPrint, FHeader, Brushes.Black, R9, stringFormat)
                            g.DrawRectangle(p, R9)
                            termNo = 1
                            clsNo = clsNo + 1
                            Dim TermList As New ArrayList
                            AnnualList.Add(TermList)
                        Else
                            R9 = New Rectangle(XMkStartAddr, yDestAddr, MXchars, yMkStartAddr)
                            If ln = 1 Then
                                ' The rank and average cells look up the classAvg table for this
                                ' class and term by its "<year text>_<term>" name.
                                strPrint = Rnk(student(0), classAvg.Tables(Classes.Rows(clsNo)(1) & "_" & termNo))
                            Else
                                strPrint = SAVG(student(0), classAvg.Tables(Classes.Rows(clsNo)(1) & "_" & termNo))
                                If strPrint <> "" Then
                                    ' Only non-empty averages are stored, so terms without marks
                                    ' do not pull the annual mean down.
                                    AnnualList(clsNo).add(strPrint)
                                End If
                            End If
                            g.DrawString(strPrint, FHeader, Brushes.Black, R9, stringFormat)
                            g.DrawRectangle(p, R9)
                            termNo = termNo + 1
                        End If
                        XMkStartAddr = XMkStartAddr + R9.Width
                    End If
                Next
                yDestAddr = yDestAddr + yMkStartAddr
            Next
            If Consider Then
                g.TranslateTransform(0, yDestAddr)
                g.RotateTransform(270)
                ' In the rotated frame, this rectangle covers the last term column (MXchars wide,
                ' ending at the table's right edge). It runs from the first subject row down to
                ' the top of the annual-average row, and is filled white and labeled vertically.
                R9 = New Rectangle(0 + yMkStartAddr, XMkStartAddr - MXchars, yDestAddr - OldYPOS - yMkStartAddr, MXchars)
                g.FillRectangle(Brushes.White, R9)
                g.DrawRectangle(p, R9)
                strPrint = "END OF COURSE EXAMINATION"
                FitText(g, strPrint, New Font("Times New Roman", 14, FontStyle.Bold Or FontStyle.Italic), Brushes.Black, R9, stringFormat)
                g.ResetTransform()
            End If
            yDestAddr = yDestAddr + 2 * yMkStartAddr
            XMkStartAddr = xDestAddr
            R9 = New Rectangle(CInt(xDestAddr + r.Width / 3), yDestAddr, CInt(r.Width - 1.5D * xDestAddr), yMkStartAddr)
            strPrint = "    DONE AT " & UCase(SchData(5)) & " THE _____________________________________"
            g.DrawString(strPrint, FLabel, Brushes.Black, R9, sf)
            yDestAddr = yDestAddr + 4 * yMkStartAddr
            strPrint = "THE PRINCIPAL"
            ' THE PRINCIPAL is right-aligned inside a box that ends 100 units before the right
            ' margin.
            R9 = New Rectangle(XMkStartAddr + xDestAddr, yDestAddr, r.Width - 2 * xDestAddr - 100, 2 * yMkStartAddr)
            g.DrawString(strPrint, New Font("MS UI Gothic", 16, FontStyle.Regular), Brushes.Black, R9, sfField)
            ' When more list entries remain, the next page renders the next entry. Otherwise
            ' listID goes back to 0 so a new print or preview starts from the first entry.
            If listID + 1 < classesList.Count Then
                listID = listID + 1
                e.HasMorePages = True
            Else
                listID = 0
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error rendering Transcript")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the transcript settings string returned by TranscriptReference. Before "‡" is the
    ''' reference text returned for ref = "ref". After it come ":"-separated rows of space-separated
    ''' "id active level term" values. Example: "R‡3 1 2 3" with cycid 3 and ref "level" gives "2".
    ''' Errors are shown and yield whatever result held so far.
    ''' </summary>
    Private Function ReadSettings(cycid As Integer, ref As String) As String
        Dim result As String = ""
        Try
            Dim settings As String = TranscriptReference("")
            Dim parts() As String = settings.Split("‡"c)
            If parts.Length > 0 AndAlso ref = "ref" Then
                result = parts(0)
            End If
            If ref = "ref" Then
                Return result
            End If
            Dim tbl As New DataTable
            tbl.Columns.Add("id")
            tbl.Columns.Add("active")
            tbl.Columns.Add("level")
            tbl.Columns.Add("term")
            If parts.Length > 1 Then
                ' Rows with fewer than four fields are added but left empty.
                Dim rows() As String = parts(1).Split(":"c)
                For h = 0 To rows.Length - 1
                    tbl.Rows.Add()
                    Dim cols() As String = rows(h).Split(" "c)
                    If cols.Length > 3 Then
                        tbl.Rows(h)(0) = cols(0)
                        tbl.Rows(h)(1) = cols(1)
                        tbl.Rows(h)(2) = cols(2)
                        tbl.Rows(h)(3) = cols(3)
                    End If
                Next
            End If
            For j = 0 To tbl.Rows.Count - 1
                If cycid = tbl.Rows(j)(0) Then
                    ' Val turns the field into a number, and the result is converted back to a
                    ' string. For a cycle that appears more than once, the last matching row wins.
                    result = Val(tbl.Rows(j)(ref).ToString())
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Erro Reading Trascript Settings")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the second column of the last row whose first column equals the student, formatted
    ''' as "00.00". It returns an empty string when the student is absent or the value is not
    ''' numeric.
    ''' </summary>
    Private Function SAVG(student As String, DT As DataTable) As String
        Dim result As String = ""
        For c = 0 To DT.Rows.Count - 1
            If DT.Rows(c)(0) = student Then
                Try
                    result = Format(CDec(DT.Rows(c)(1).ToString()), "00.00")
                Catch ex As Exception
                End Try
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns "rank/count", where count is the number of rows with a numeric average and rank is
    ''' one plus the number of strictly higher averages. Ties share a rank: scores 14, 12, 12, 10
    ''' give "2/4" for either 12. A non-numeric value for the student returns an empty string.
    ''' </summary>
    Private Function Rnk(student As String, DT As DataTable) As String
        Dim score As Decimal, count As Integer, above As Integer, result As String = ""
        above = 0
        count = 0
        score = 0
        For f = 0 To DT.Rows.Count - 1
            Dim value As Decimal = 0
            If Decimal.TryParse(DT.Rows(f)(1).ToString(), value) Then
                count = count + 1
            End If
            If DT.Rows(f)(0) = student Then
                If Decimal.TryParse(DT.Rows(f)(1).ToString(), score) Then
                    result = ""
                Else
                    result = "--"
                End If
            End If
        Next
        For h = 0 To DT.Rows.Count - 1
            Dim value As Decimal = 0
            If Decimal.TryParse(DT.Rows(h)(1).ToString(), value) AndAlso value > score Then
                above = above + 1
            End If
        Next
        If count > 0 Then
            If result = "" Then
                Return (above + 1) & "/" & count
            End If
            Return ""
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds Classes from "year-class" strings, e.g. "5-12" gives class id 12 and year id 5. It
    ''' then fills the year text, class name and level by lookups. A lookup error is shown and
    ''' leaves the remaining rows partly filled.
    ''' </summary>
    Private Sub ReadClasses(sid As String, Crit As List(Of String))
        Classes.Rows.Clear()
        Classes.Columns.Clear()
        Classes.Columns.Add("classes_id")
        Classes.Columns.Add("acadYear")
        Classes.Columns.Add("class")
        Classes.Columns.Add("YearCode")
        Classes.Columns.Add("level")
        For b = 0 To Crit.Count - 1
            Classes.Rows.Add()
            Dim parts() As String = Crit(b).Split("-"c)
            Classes.Rows(b)(0) = parts(1)
            Classes.Rows(b)(3) = parts(0)
        Next
        Try
            If Classes.Rows.Count > 0 Then
                For d = 0 To Classes.Rows.Count - 1
                    Dim yearID As Integer = Classes.Rows(d)(3)
                    Classes.Rows(d)(1) = Dlookup("academic_year", "acadyears", "id=" & yearID, False)
                    Classes.Rows(d)(2) = Dlookup("classname", "classes", "id=" & Classes.Rows(d)(0), False)
                    Classes.Rows(d)(4) = Dlookup("Level", "classes", "id=" & Classes.Rows(d)(0), False)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Student Class processing Error")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the subjects offered in the current academic year to the given classes for which the
    ''' student has results. They are ordered by type id, as the grouping in aa requires.
    ''' </summary>
    Private Sub ReadSubjects(sid As String, Crit As List(Of String))
        SBJ.Rows.Clear()
        SBJ.Columns.Clear()
        Using DBC As New TalneVel
            Try
                With DBC
                    .SQL = "SELECT distinct subjects.id, subject_title, subject_type_id FROM Classes INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON classes.id=classes_id WHERE classes_id IN (" & String.Join(",", Crit.ToArray()) & ") and subjects.id in (select distinct  subjects_id from results where registration_students_snum='" & MySqlHelper.EscapeString(sid) & "') GROUP BY subjects.id, subject_title ORDER BY subject_type_id;"
                    .InitializeCommand()
                    .FillDataTable(SBJ, False)
                    ' Above 30 subjects, the list is reloaded keeping only subjects where at least
                    ' one of the student's sequence or exam marks is not NULL.
                    If SBJ.Rows.Count > 30 Then
                        SBJ.Rows.Clear()
                        .SQL = "SELECT distinct subjects.id, subject_title, subject_type_id FROM Classes INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON classes.id=classes_id WHERE classes_id IN (" & String.Join(",", Crit.ToArray()) & ") and subjects.id in (select distinct  subjects_id from results where registration_students_snum='" & MySqlHelper.EscapeString(sid) & "' AND COALESCE(seq1, seq2, seq3, seq4, seq5, seq6, exam1, exam2, exam3) IS NOT NULL) GROUP BY subjects.id, subject_title ORDER BY subject_type_id;"
                        .FillDataTable(SBJ, False)
                    End If
                    SBJ.Columns.Add("SubjType")
                    For c = 0 To SBJ.Rows.Count - 1
                        ' Column 3 gets the type name from the type_<lng> column, and aa prints it
                        ' as the group label.
                        SBJ.Rows(c)(3) = Dlookup("type_" & lng, "subject_type", "id=" & SBJ.Rows(c)(2), False)
                    Next
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Subjects data Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Builds a SQL expression for term tm's mark: the mean of its non-null sequence and exam
    ''' marks, rounded to 2 decimals. Term 2 uses seq3, seq4 and exam2. For example, 12 and 14 with
    ''' a NULL exam give 13.00.
    ''' </summary>
    Public Function TransTermAvgSQL(tm As Integer) As String
        Dim sql As String = "(COALESCE(seq{0}*1, 0) + COALESCE(seq{1}*1, 0) + COALESCE(exam{2}*1, 0))"
        sql &= "/(IF(seq{0} IS NULL, 0, 1) + IF(seq{1} IS NULL, 0, 1) + IF(exam{2} IS NULL, 0, 1))"
        Return "ROUND(" & String.Format(sql, 2 * tm - 1, 2 * tm, tm) & ", 2)"
    End Function

    ''' <summary>
    ''' Fills MKS with one row per subject and academic year for the student: class and year names,
    ''' coef, the three term marks (t1–t3), and the subj, ay and cls ids that aa matches on.
    ''' </summary>
    Private Sub ReadData(SID As String)

        '   Empty the table and reload it
        MKS.Rows.Clear()
        MKS.Columns.Clear()

        '   Marks from the table
        Using DBC As New TalneVel
            Try
                With DBC
                    .SQL = "SELECT classname, academic_year, subject_title, coef, " & TransTermAvgSQL(1) & " AS t1, " & TransTermAvgSQL(2) & " AS t2, " & TransTermAvgSQL(3) & " AS t3, subj, ay, cls FROM acadyears INNER JOIN (" &
                        results(0, SID, 0, 0, 0, 0) & ") X ON (ay=acadyears.id) INNER JOIN classes ON (classes.id=cls) INNER JOIN subjects ON (subjects.id = subj) WHERE students_snum = @SID;"
                    .InitializeCommand()
                    .AddParameter("@SID", MySqlDbType.VarChar, 20, SID)
                    .FillDataTable(MKS, False)
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Student data Error")
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Reads one student row into the student array by column position. The photo at index 6 is
    ''' skipped, and dates of birth and entry are formatted "dd MMMM yyy". If no row is found, the
    ''' array keeps its previous values.
    ''' </summary>
    Private Sub ReadStudent(sid As String)
        Using DBC As New TalneVel
            With DBC
                Try
                    .SQL = "SELECT snum, sname, gender_" & lng & ", dob, pob, doe, photo, active FROM gender INNER JOIN students ON gender.id = students.gender_id  WHERE students.snum = @SID;"
                    .InitializeCommand()
                    .AddParameter("@SID", MySqlDbType.VarChar, 20, sid)
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        For i = 0 To 7
                            If (i <> 6) Then
                                If i = 3 Or i = 5 Then
                                    student(i) = Format(.DataReader(i), "dd MMMM yyy")
                                Else
                                    student(i) = .DataReader(i)

                                End If
                            End If

                        Next
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Read Student Information Error")
                End Try
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Finds the student's class, series and stream for year ay. It then fills DT with every
    ''' student's weighted average for term tm in that same class, series and stream. If the
    ''' registration lookup finds nothing, the empty ids fail CInt and the error is shown.
    ''' </summary>
    Private Sub ReadTerminalAvg(student As String, ay As Integer, tm As Integer, DT As DataTable)
        Dim cls As String = ""
        Dim ser As String = ""
        Dim strm As String = ""
        Using DBC As New TalneVel
            Try
                With DBC
                    .SQL = "SELECT class_series_classes_id, class_series_series_id, class_series_streams_id FROM registration  WHERE students_snum = @SID AND acadyears_id=" & ay & ";"
                    .InitializeCommand()
                    .AddParameter("@SID", MySqlDbType.VarChar, 20, student)
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        cls = .DataReader(0)
                        ser = .DataReader(1)
                        strm = .DataReader(2)
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Student Registration Information Error")
            End Try
        End Using
        Using DBC As New TalneVel
            Try
                Dim avg As String = ""
                avg = TransTermAvgSQL(tm)
                With DBC
                    ' Each subject's term mark is weighted by coef, and subjects with no mark are
                    ' left out of the denominator. Example: coef 2 at 12 and coef 3 at 10, plus
                    ' coef 4 without a mark, give (24 + 30) / 5 = 10.80.
                    .SQL = "SELECT students_snum, Round(SUM(coef*" & avg & ")/SUM(if(" & avg & " is null,0,coef)), 2) as t1 FROM (" & results(ay, "", CInt(cls), CInt(ser), CInt(strm), 0) & ") X WHERE  ay=@ay AND cls=@cls AND ser=@ser AND strm=@strm GROUP BY students_snum;"
                    .InitializeCommand()
                    .AddParameter("@ay", MySqlDbType.Int16, 20, ay)
                    .AddParameter("@cls", MySqlDbType.Int16, 20, cls)
                    .AddParameter("@ser", MySqlDbType.Int16, 20, ser)
                    .AddParameter("@strm", MySqlDbType.Int16, 20, strm)
                    .FillDataTable(DT, False)
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Student Terminal Averages Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Releases the three DataTables and detaches the PrintPage handler the first time it is
    ''' called. Later calls only set the flag again.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            SBJ.Dispose()
            Me.Classes.Dispose()
            TB.Dispose()

            RemoveHandler printDocument1.PrintPage, AddressOf aa
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


End Class
