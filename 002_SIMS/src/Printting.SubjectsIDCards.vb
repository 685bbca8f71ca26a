' Prints school documents from database records: per-subject ranks for sequence report cards, a
' list of the subjects offered to each class, a two-sided student ID card, and the setup for a
' landscape master sheet. The print entry points set an 830 × 1150 A4 page on a PrintDocument,
' attach a PrintPage handler, show the print dialog, and then either preview or print. The page
' handlers keep their place in class fields between PrintPage events, such as record counters,
' page numbers or a front/back flag, and reset those fields on the last page. Data comes through
' TalneVel objects, whose SQL text is built by joining strings, into DataTables or the DS4R data
' set. Each class removes its page handler when disposed.
Partial Public Class Printting

    Partial Public Class SequenceReportCards
        Implements IDisposable


        ''' <summary>
        ''' Rebuilds DS4R as one table per subject, named "T" plus the subject id, so that SubjRank2
        ''' can rank one mark against every mark in that subject.
        ''' </summary>
        Private Sub Read4Ranks()
            Using L As New TalneVel
                ''''''''''''''''''''''''''''''''''''''''
                ' Rank for each subject
                ''''''''''''''''''''''''''''''''''''''''
                Dim s, Str, prevsub, smrk As String, i, j, k As Integer
                Dim pcount, pos As Integer, f1 As Font, s1, a1, lg, conduite As String
                Dim yv As Integer, Rpp, mys As Integer, mygbr, myx, prev_snums As String
                Dim yd As String
                Try

                    Str = ""
                    ' The stream filter is added only inside the series branch, so with _ser = 0
                    ' and _strm = 2 neither filter is applied.
                    If _ser > 0 Then
                        Str = Str & " AND class_series_series_id = " & _ser
                        If _strm > 0 Then Str = Str & " AND class_series_streams_id = " & _strm
                    End If

                    ' Picks the mark column for the current sequence; CurrentSeq = 3 reads column
                    ' seq3.
                    smrk = "seq" & CurrentSeq & " "

                    ' The ORDER BY subjects_id is required, because the loop below opens a new
                    ' table each time the subject id changes; unordered rows would split a subject
                    ' over several Add calls for the same table name.
                    L.SQL = "SELECT students_snum, subjects_id, " & smrk & " " & _
                                " FROM registration INNER JOIN students ON (snum=students_snum) INNER JOIN results ON (students_snum = registration_students_snum) and (acadyears_id = registration_acadyears_id) " & _
                                "WHERE del=false AND registration_acadyears_id = " & CurrentAcadYear & " AND class_series_classes_id = " & _cls & Str & " ORDER BY subjects_id ;"

                    L.InitializeCommand()
                    L.OpenConnection()
                    L.DataReader = L.Command.ExecuteReader

                    i = 0
                    ' Assigning 0 to this String stores "0", so the first row whose subject id
                    ' differs from it opens the first table.
                    prevsub = 0
                    pos = 0
                    ' Clearing first means each call replaces the previous sequence's rankings
                    ' instead of adding tables whose names are already taken.
                    DS4R.Tables.Clear()
                    If L.DataReader.HasRows Then
                        While L.DataReader.Read
                            ' A change of subject id starts that subject's table with three
                            ' unnamed columns (student number, subject id, mark) and resets the
                            ' row index.
                            If L.DataReader(1) <> prevsub Then
                                prevsub = L.DataReader(1).ToString
                                DS4R.Tables.Add("T" & prevsub)
                                ' For access rank according to subject
                                ' Add three columns
                                For j = 0 To 2
                                    DS4R.Tables("T" & prevsub).Columns.Add()
                                Next
                                pos = pos + 1
                                ' i counts rows within the current subject's table, so Rows(i)
                                ' below always addresses the row just added.
                                i = 0

                            End If
                            DS4R.Tables("T" & prevsub).Rows.Add()
                            DS4R.Tables("T" & prevsub).Rows(i).Item(0) = L.DataReader(0).ToString
                            DS4R.Tables("T" & prevsub).Rows(i).Item(1) = L.DataReader(1).ToString

                            ' The stored mark is the SMark result for the raw column value, and
                            ' SubjRank2 compares against this stored value.
                            DS4R.Tables("T" & prevsub).Rows(i).Item(2) = (SMark(L.DataReader(2).ToString))

                            i = i + 1
                        End While

                    End If
                    ' The reader and the connection are closed only on success; after an exception
                    ' the Using block still disposes L.
                    L.DataReader.Close()
                    L.CloseConnection()

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Loading Subject Ranking Records")
                End Try

            End Using


        End Sub
        ''' <summary>
        ''' Gives the rank of mark mk within subject subjid by counting the DS4R rows whose mark is
        ''' at least as high, then passing the count to Position; Read4Ranks must have run for the
        ''' same class and sequence first.
        ''' </summary>
        Public Function SubjRank2(ByVal mk As String, ByVal subjid As Integer) As String
            Dim i As Integer
            Dim pcount As Integer = 0
            Try
                ' An empty mark is not ranked and yields ""; a Nothing mark throws on Length and
                ' ends in the catch, which also returns "".
                If mk.Length > 0 Then
                    For i = 0 To DS4R.Tables("T" & subjid).Rows.Count - 1
                        ' Ties share the lower rank: for stored marks 15, 15 and 12, a mark of 15
                        ' counts 2 rows and a mark of 12 counts 3, and the student's own row is
                        ' included in the count.
                        If xVal(DS4R.Tables("T" & subjid).Rows(i).Item(2)) >= xVal(mk) Then pcount = pcount + 1
                    Next
                    Return Position(pcount)
                End If

                Return ("")

            Catch ex As Exception
                ' A subject id with no "T" table in DS4R also ends here, showing a message and
                ' returning "".
                MsgBox(ex.Message, MsgBoxStyle.Information, "Error Ranking per Subject")
                Return ("")
            End Try

        End Function
        ''' <summary>
        ''' Fills the four header strings: two uppercased SchData entries, the school name, and
        ''' SchData(3).
        ''' </summary>
        Private Sub LoadHdata()
            hdata(0) = UCase(SchData(4))
            hdata(1) = UCase(SchData(2))
            hdata(2) = SchData(1)
            ' Each branch overwrites hdata(2): English uses Schoolnames 0 (long) or 2 (short), and
            ' any other language uses 1 (long) or 3 (short).
            If lng = "en" Then
                If longname Then
                    hdata(2) = Schoolnames(0)
                Else
                    hdata(2) = Schoolnames(2)
                End If
            Else
                If longname Then
                    hdata(2) = Schoolnames(1)
                Else
                    hdata(2) = Schoolnames(3)
                End If
            End If

            hdata(3) = SchData(3)
        End Sub

        ''' <summary>
        ''' On the first call this detaches ReportCard from printDocument1 whether or not disposing
        ''' is True; p1 is cleared only when disposing.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    p1 = Nothing
                End If
                RemoveHandler printDocument1.PrintPage, AddressOf ReportCard
            End If
            ' Once set, later Dispose calls skip the handler removal.
            Me.disposedValue = True
        End Sub


#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Prints, for one class or for every class of section sch, a boxed table of each subject's
    ''' title, coefficient, status and type, flowing across as many pages as needed.
    ''' </summary>
    Public Class CSubjects
        Implements IDisposable
        ' Defined elements used for printing
        Private printDocument1 As New System.Drawing.Printing.PrintDocument
        Private printPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
        Private printDialog1 As New System.Windows.Forms.PrintDialog
        ''' <summary>
        ''' When all is True, every class of the section is printed; otherwise only the class,
        ''' series and stream in cls, ser and strm are printed.
        ''' </summary>
        Public preview As Boolean = True, all As Boolean = True

        Public longname As Boolean = True

        Private MyLabel As Font = New Font("arial", 13)
        Private MyData As Font = New Font("Courier New", 12)
        Public AcadYear As Integer ' Academic Year
        Public term As Integer ' Current Term
        Public cls As Integer 'Current Class
        Public ser As Integer 'Current Series
        Public strm As Integer 'Current Strean
        Public subj As Integer ' Current Subject
        ''' <summary>
        ''' CT holds the classes to print and DT holds the subjects of the class being drawn;
        ''' Summary reads fixed column positions in both.
        ''' </summary>
        Private DT, CT As New DataTable
        Private currentRow As Long = 0 'Current Row
        Private Pages, CurrentPage, Enrolment As Integer
        Private male, female, passed, passed_male, passed_female As Integer
        ''' <summary>
        ''' cRec (class row) and cSRec (subject row) keep Summary's position between PrintPage
        ''' events, so a new page resumes where the last one stopped.
        ''' </summary>
        Private cRec As Integer = 0
        Private cSRec As Integer = 0
        ''' <summary>
        ''' These are initialised here but not read anywhere in this class.
        ''' </summary>
        Dim hav As Double = 0, lav As Double = 21, cav As Double = 0

        ''''''''''''''''''''''''''''''''''''''''''''
        ' print Data
        ''''''''''''''''''''''''''''''''''''''''''''
        Public Sub PrintSubjects()
            printDialog1.UseEXDialog = True
            CurrentPage = 1
            If all Then
                ' read classes
                ReadClasses()
            Else
                ' single class
                CT.Reset()
                ' Ten columns match the ten columns ReadClasses selects, so the single row uses
                ' the same positions Summary reads: 3 class, 4 series, 5 stream.
                For i As Integer = 0 To 9
                    CT.Columns.Add()
                Next
                CT.Rows.Add()
                CT.Rows(0).Item(3) = cls
                CT.Rows(0).Item(4) = ser
                CT.Rows(0).Item(5) = strm
            End If

            Dim arialFont As Font

            Dim prvtFonts As New System.Drawing.Text.PrivateFontCollection()
            Try

            Catch w As Exception
                MyData = New Font("Arial", 10)
            End Try
            ' The data font is set to Arial 10 on every call, replacing the Courier New font set
            ' in the field declaration.
            MyData = New Font("Arial", 10)

            printPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
            ' A new document is created on each call and Summary is attached to it; Dispose
            ' detaches the handler only from the latest document.
            printDocument1 = New System.Drawing.Printing.PrintDocument
            ' PaperSize is in hundredths of an inch, so the page is 8.3 × 11.5 inches; Summary's
            ' centring on 830 and its page number at y = 1075 depend on this size.
            printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
            AddHandler printDocument1.PrintPage, AddressOf Summary
            printDocument1.DocumentName = "Class Subjects"

            Try
                If printDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    ' The subject list prints in portrait, unlike the ID card and the master
                    ' sheet.
                    printDocument1.DefaultPageSettings.Landscape = False

                    If preview Then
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
                MsgBox(ex.Message, MsgBoxStyle.Information, "Subjects List print error")
            End Try
        End Sub

        ''' <summary>
        ''' Draws one page: the repeated header, then classes from cRec and their subjects from
        ''' cSRec, breaking the page once y passes 1000.
        ''' </summary>
        Public Sub Summary(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Try
                Dim g As Graphics = e.Graphics
                Dim x As Integer
                Dim tx As String
                Dim cx, yval As Integer
                Dim r As Integer
                Dim y As Integer = 30
                Dim p As New Pen(Brushes.Brown, 1)
                Dim titleFont As New Font("arial", 14, FontStyle.Bold)
                Dim sz As SizeF
                tx = ""
                y = 30
                tx = SchData(1)
                If lng = "en" Then
                    If longname Then
                        tx = Schoolnames(0)
                    Else
                        tx = Schoolnames(2)
                    End If
                Else
                    If longname Then
                        tx = Schoolnames(1)
                    Else
                        tx = Schoolnames(3)
                    End If
                End If
                ' Centres on the 830-wide page: a name 430 units wide starts at (830 - 430) / 2 =
                ' 200.
                cx = Convert.ToInt32(g.MeasureString(tx, MyLabel).Width)
                r = CInt(MyLabel.GetHeight(g))

                g.DrawString(tx, MyLabel, Brushes.Black, (830 - cx) / 2, y)
                y = y + r
                ' The section name line is added only when the Dcount call on sections returns
                ' more than 1.
                If Dcount("sections", "", "*", False, True) > 1 Then
                    tx = section_name

                    sz = g.MeasureString(tx, MyLabel)
                    cx = Convert.ToInt32(sz.Width)
                    r = CInt(MyLabel.GetHeight(g))

                    g.DrawString(tx, MyLabel, Brushes.Black, (830 - cx) / 2, y)
                    y = y + r
                End If

                tx = "CLASS SUBJECTS DETAIL"
                sz = g.MeasureString(tx, titleFont)
                cx = Convert.ToInt32(sz.Width)
                r = CInt(titleFont.GetHeight(g))

                g.DrawString(tx, titleFont, Brushes.Black, (830 - cx) / 2, y)
                y = y + r

                tx = "Academic Year: "
                g.DrawString(tx, MyLabel, Brushes.Black, 100, y)

                tx = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                g.DrawString(tx, MyData, Brushes.Black, 250, y)
                y = y + 25
                g.DrawRectangle(p, 0, y, 800, 2)
                y = y + 10

                ' After a break in the middle of a class, the loop re-enters that same class,
                ' reads its subjects again and redraws its class line before continuing at cSRec.
                For rw = cRec To CT.Rows.Count - 1
                    ' These assignments overwrite the public cls, ser and strm fields, which
                    ' ReadSubjects then uses as its filter.
                    cls = CT.Rows(rw).Item(3)
                    ser = CT.Rows(rw).Item(4)
                    strm = CT.Rows(rw).Item(5)

                    tx = "Class: "
                    g.DrawString(tx, MyLabel, Brushes.Black, 50, y)
                    tx = Classname(cls, ser)

                    g.DrawString(tx, MyData, Brushes.Black, 150, y)
                    y = y + 25
                    ReadSubjects()

                    Dim marg As Pen
                    marg = New Pen(Brushes.DarkGray, 1)
                    Dim wid, wo, hi As Integer
                    wo = 125
                    hi = 175
                    ' wo / 2 is 62.5, and the Integer assignment rounds it to even, giving 62; the
                    ' boxes therefore span 30–70 No., 70–420 title, 420–482 coef, 482–607 status,
                    ' and 606–781 type.
                    Dim m As Integer = wo / 2
                    For i = cSRec To DT.Rows.Count - 1
                        wid = 350 ' Subject name
                        x = 70
                        ' The column heading row is drawn before the first subject shown on a
                        ' page, at the start of each class and at the top of each continuation
                        ' page.
                        If i = cSRec Then
                            ' Five Columns
                            g.DrawString("No.", MyLabel, Brushes.Black, 40, y)
                            g.DrawString("       Subject Title", MyLabel, Brushes.Black, x + 10, y)
                            g.DrawString(" Coef.", MyLabel, Brushes.Black, x + wid, y)
                            g.DrawString("   Status", MyLabel, Brushes.Black, x + wid + wo / 2, y)
                            g.DrawString("   Type", MyLabel, Brushes.Black, x + wid + wo * 3 / 2, y)
                            g.DrawRectangle(marg, 30, y, 40, 25)
                            g.DrawRectangle(marg, x, y, wid, 25)
                            g.DrawRectangle(marg, x + wid, y, m, 25)
                            g.DrawRectangle(marg, x + wid + m, y, wo, 25)
                            g.DrawRectangle(marg, x + wid + 3 * m, y, hi, 25)
                            y = y + 25
                        End If
                        g.DrawRectangle(marg, 30, y, 40, 25)
                        g.DrawRectangle(marg, x, y, wid, 25)
                        g.DrawRectangle(marg, x + wid, y, m, 25)
                        g.DrawRectangle(marg, x + wid + m, y, wo, 25)
                        g.DrawRectangle(marg, x + wid + 3 * m, y, hi, 25)
                        g.DrawString((i + 1).ToString.PadRight(2), MyData, Brushes.Black, 45, y)
                        g.DrawString(DT.Rows(i).Item(0), MyData, Brushes.Black, x + 5, y)  '  Name
                        g.DrawString(DT.Rows(i).Item(1), MyData, Brushes.Black, x + wid + 15, y)  '  coef
                        g.DrawString(DT.Rows(i).Item(3), MyData, Brushes.Black, x + wid + 5 + wo / 2, y)  '  subject_status
                        ' The type text comes from subject_type in the current language's type
                        ' column, looked up with the typ id in DT column 5 for each row.
                        tx = Dlookup("type_" & lng, "subject_type", "id=" & DT.Rows(i).Item(5), False)
                        g.DrawString(tx, MyData, Brushes.Black, x + wid + 5 + wo * 3 / 2, y)  '  Type
                        y = y + 25

                        ' A break happens only if subjects remain in this class; after the last
                        ' subject, the class-end check below decides instead.
                        If y > 1000 And i < DT.Rows.Count - 1 Then
                            g.DrawString("Page " & CurrentPage, MyData, Brushes.Black, 400, 1075)
                            ' Print next classes
                            e.HasMorePages = True
                            ' The next page starts at the subject after the last one drawn.
                            cSRec = i + 1
                            CurrentPage = CurrentPage + 1
                            Exit Sub
                        End If
                    Next
                    ' After a class is finished, its subjects restart from the first row for
                    ' whichever class comes next.
                    cSRec = 0
                    y = y + 25
                    ' cRec is advanced before leaving, so the next page opens with the following
                    ' class rather than repeating this one.
                    If y > 1000 And cRec < CT.Rows.Count - 1 Then
                        g.DrawString("Page " & CurrentPage, MyData, Brushes.Black, 400, 1075)
                        e.HasMorePages = True
                        CurrentPage = CurrentPage + 1
                        cRec = cRec + 1
                        Exit Sub
                    End If
                    cRec = cRec + 1
                Next

                g.DrawString("Page " & CurrentPage, MyData, Brushes.Black, 400, 1075)

                ' Resetting the counters lets a later print or preview, such as printing from the
                ' preview window, start again at page 1 with the first class.
                CurrentPage = 1
                e.HasMorePages = False
                cRec = 0
                cSRec = 0

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Print Process Error")
            End Try
        End Sub

        ' Read All Classes
        Private Sub ReadClasses()
            Using L As New TalneVel
                Try
                    ' The result columns at positions 3, 4 and 5 (classes_id, series_id,
                    ' streams_id) are the ones Summary reads, and the ORDER BY sets the print
                    ' order of classes.
                    L.SQL = "SELECT classname, series_name, name, classes_id, series_id, streams_id, classes.sections_id as sch_id, class_master, maximum, level FROM series INNER JOIN (streams INNER JOIN (classes INNER JOIN class_series ON classes.id = class_series.classes_id) ON streams.id = class_series.streams_id) ON series.id = class_series.series_id WHERE classes.sections_id=" & sch & " ORDER BY classes_id, series_id, streams_id;"
                    CT.Rows.Clear()
                    ' Rows are cleared before filling so the table holds only this section's
                    ' classes.
                    L.FillDataTable(CT, False)


                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Read classes Error")
                End Try
            End Using

        End Sub

        ' Read Subjects
        Private Sub ReadSubjects()
            Using L As New TalneVel
                Try
                    ' The filter uses class, series and academic year but not stream, so streams
                    ' of the same class and series list the same subjects; the ORDER BY on subj_id
                    ' sets the row order.
                    L.SQL = "SELECT subject_title, coef, subject_status_id, status_" & lng & ", subjects_id as subj_id, subject_offers.subject_type_id as typ FROM subject_status INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON subject_status.id = subject_offers.subject_status_id WHERE subject_offers.classes_id = " & cls & " AND  subject_offers.series_id = " & ser & " order by subj_id;"
                    DT.Rows.Clear()
                    L.FillDataTable(DT, False)


                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Read Subjects Error")
                End Try
            End Using

        End Sub

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            ' Detaches Summary from the current document on the first call only.
            If Not Me.disposedValue Then
                RemoveHandler printDocument1.PrintPage, AddressOf Summary
            End If
            Me.disposedValue = True
        End Sub


#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Draws a student identity card as a two-page print job, with the front on the first page and
    ''' the back on the second.
    ''' </summary>
    Public Class IDCard
        Implements IDisposable
        ' Defined elements used for printing
        Private printDocument1 As New System.Drawing.Printing.PrintDocument
        ''' <summary>
        ''' Tells SID which face to draw; it flips after each page, so one job always produces front
        ''' then back.
        ''' </summary>
        Private front As Boolean = True
        Public preview As Boolean = True
        Public longname As Boolean = True
        Private disposedValue As Boolean = False        ' To detect redundant calls

        Public Sub PrintStudentID()
            Dim printPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
            Dim printDialog1 As New System.Windows.Forms.PrintDialog
            printDialog1.UseEXDialog = True
            printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
            ' Removing before adding keeps SID attached once, however many times this is called on
            ' the same instance.
            RemoveHandler printDocument1.PrintPage, AddressOf SID
            AddHandler printDocument1.PrintPage, AddressOf SID
            printDocument1.DocumentName = "Student ID"

            Try
                If printDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    ' Landscape is set after the printer settings are copied from the dialog, so
                    ' the copy does not override it.
                    printDocument1.DefaultPageSettings.Landscape = True
                    If preview Then

                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Subjects print error")
            End Try

        End Sub
        Public Sub SID(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim Fh As New Font("Arial Rounded MT Bold", 23)
            Dim F0 As New Font("arial", 12)
            Dim F As New Font("Arial Rounded MT Bold", 13)
            ' The card occupies 580 × 366 units at the top-left of the page, and every layer below
            ' is drawn inside this area.
            Dim RC As New Rectangle(0, 0, 580, 366)
            Dim imagefile As Image
            Dim Bckfile, tx As String
            Dim i, len As Integer
            Dim SB As Brush
            ' Every image is read from the theme folder beside the executable; Image.FromFile
            ' throws if any of them is missing.
            Bckfile = Application.StartupPath & "\theme"

            If (front = True) Then
                Dim wh As Integer

                ' White at alpha 190 of 255, painted over the logo so that it shows only faintly
                ' behind the text.
                SB = New SolidBrush(Color.FromArgb(190, 255, 255, 255))

                RC = New Rectangle(300, 95, 250, 250)
                imagefile = Image.FromFile(Bckfile & "\logo.jpg")
                g.DrawImage(imagefile, RC)
                imagefile.Dispose()
                g.FillRectangle(SB, RC)
                ' back.png is drawn after the faded logo, so the logo stays visible only where
                ' this image is transparent.
                RC = New Rectangle(0, 0, 580, 366)
                Using im As Image = Image.FromFile(Bckfile & "\back.png")
                    g.DrawImage(im, RC)
                End Using

                RC = New Rectangle(24, 89, 222, 222)
                Using im As Image = Image.FromFile(Bckfile & "\photo.jpg")
                    g.DrawImage(im, RC)
                End Using
                ' The mask is 4 units larger on every side than the photo at (24, 89), so it
                ' frames the photo.
                RC = New Rectangle(20, 85, 230, 230)
                Using im As Image = Image.FromFile(Bckfile & "\mask.png")
                    g.DrawImage(im, RC)
                End Using
                ' A 20-unit strip along the bottom edge, from y = 346 to 366.
                RC = New Rectangle(0, 346, 580, 20)
                Using im As Image = Image.FromFile(Bckfile & "\bj3.gif")
                    g.DrawImage(im, RC)
                End Using

                'Reduce Font to size that fits
                tx = "Student Identity ygkjgkhg iutg hgkh "
                i = 23
                ' Shrinks one point at a time from 23 until the title is no wider than 500; a
                ' title 560 wide at 23 points tries 22, then 21, and so on.
                While Convert.ToInt32(g.MeasureString(tx, Fh).Width) > 500
                    i -= 1
                    Fh = New Font("Arial Rounded MT Bold", CInt(i))
                End While
                'Center Text
                Dim sz As SizeF = g.MeasureString(tx, Fh)
                wh = Convert.ToInt32(sz.Width)
                ' Only an unshrunk title is centred within x = 40 to 540; a shrunk one is about
                ' 500 wide and starts at x = 40.
                If i = 23 Then
                    ' Centres the title in the top 46-unit band with integer division; a font
                    ' height of 36 gives y = 5.
                    g.DrawString(tx, Fh, Brushes.Gold, 40 + (500 - wh) / 2, (46 - Fh.GetHeight(g)) \ 2)
                Else
                    g.DrawString(tx, Fh, Brushes.Gold, 40, (46 - Fh.GetHeight(g)) \ 2)
                End If

                ' Notes
                Dim p1 As Pen
                Dim ht1, y As Integer
                ' Labels sit at x = 260 and values at x = 370 on rows 45 units apart; the name row
                ' gets 10 extra units because its value is drawn in a 220 × 45 rectangle where it
                ' can wrap.
                ht1 = 45
                y = 100
                RC = New Rectangle(360, y, 220, ht1)
                g.DrawString("Name", F0, Brushes.Black, 260, y)
                g.DrawString("Jane Sample sfdhjdash asdfh sdfhsad fdas", F, Brushes.Black, RC)
                y += ht1 + 10
                g.DrawString("Reg. Num.", F0, Brushes.Black, 260, y)
                g.DrawString("12S0004", F, Brushes.Black, 370, y)
                y += ht1
                g.DrawString("Date of Birth", F0, Brushes.Black, 260, y)
                g.DrawString("25 jan 2014", F, Brushes.Black, 370, y)
                y += ht1
                g.DrawString("Place of Birth", F0, Brushes.Black, 260, y)
                g.DrawString("Sampletown", F, Brushes.Black, 370, y)
                y += ht1
                g.DrawString("Class", F0, Brushes.Black, 260, y)
                g.DrawString("CI - 6", F, Brushes.Black, 370, y)
                y += ht1
                p1 = New Pen(Brushes.Blue, 1)
                g.DrawRectangle(p1, 0, 0, 580, 366)
                ' Requesting another page makes the next PrintPage call draw the back.
                e.HasMorePages = True
                front = False

            Else
                Dim p1 As Pen
                p1 = New Pen(Brushes.Blue, 1)
                g.DrawRectangle(p1, 0, 0, 580, 366)
                e.HasMorePages = False
                ' Resetting front means the next preview or print starts again with the front.
                front = True
            End If

        End Sub

        ' IDisposable
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                RemoveHandler printDocument1.PrintPage, AddressOf SID
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class

    Partial Public Class XMasterSheet
        Implements IDisposable

        Private DT As New DataTable
        Public BatchPDF As Boolean = False
        Public preview As Boolean = True
        Public AcadYear, cls, ser, strm, cterm As Integer
        Public seq As Boolean = False
        Public ann As Boolean = False
        Public longname As Boolean = True
        ''' <summary>
        ''' RL values choose the grouping: 1 prints by level, 2 by series, and 3 by stream.
        ''' </summary>
        Public sb As Integer = 3
        Public TeacherSign As Boolean = True
        Public AllSubjects As Boolean = True
        Public SubjectCount As Boolean = True
        Public DocLabel As String = ""

        Private printDocument1 As New System.Drawing.Printing.PrintDocument

        Private XData As Integer = 2
        Private YData As Integer = 0
        Private XDataLim As Integer = 2
        Private SubNum As Integer = 30
        ''' <summary>
        ''' Both arrays have indices 0 to 100, which is 101 entries each.
        ''' </summary>
        Private coef(100) As String
        Private Sub_id(100) As Integer
        Private ana(2) As String
        Private ana2(2) As String
        Private PR As RectangleF
        Public sos As Boolean = False
        Private disposedValue As Boolean = False        ' To detect redundant calls
        ''''''''''''''''''''''''
        ' Print Master Sheet
        ' RL=1 - by Level
        ' RL=2 by Series
        ' RL = 3 by Stream
        Public Sub PrintMasterSheet(Optional ByVal RL As Integer = 3)
            ' Grouping by level clears both series and stream, and grouping by series clears only
            ' the stream; these changes stay in the public fields after the call, and the default
            ' of 3 leaves both as they are.
            If RL = 1 Then  ' By Level

                ser = 0
                strm = 0
            End If
            If RL = 2 Then  'By Series

                strm = 0
            End If

            ' Both flags are recomputed on every call, replacing any value the caller set on these
            ' public fields.
            TeacherSign = TeacherOnMastersheet("")
            SubjectCount = CountSubjectsPassedOnMastersheet(cls, "")
            ' The data must be read and processed before SubNum is taken from the column count of
            ' DT.
            ReadData()
            processData()

            ' SubNum is one less than DT's column count; 12 columns give 11.
            SubNum = DT.Columns.Count - 1
            ''''''''''''''''''''''''''''''
            Dim printPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
            Dim printDialog1 As New System.Windows.Forms.PrintDialog

            printDialog1.UseEXDialog = True
            printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
            ' The handler is removed before it is added, so repeated calls on one instance attach
            ' MasterSheet only once.
            RemoveHandler printDocument1.PrintPage, AddressOf MasterSheet
            AddHandler printDocument1.PrintPage, AddressOf MasterSheet
            printDocument1.DocumentName = "Master Sheet"

            Try
                If printDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
                    printDocument1.DefaultPageSettings.Landscape = True
                    ' The printable area is captured after the chosen printer's settings and
                    ' landscape are applied, so it reflects that printer; it is taken once, before
                    ' any page is printed.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview Then

                        printPreviewDialog1.Document = printDocument1
                        printPreviewDialog1.WindowState = FormWindowState.Maximized
                        printPreviewDialog1.ShowInTaskbar = False
                        printPreviewDialog1.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Subjects print error")
            End Try
        End Sub

    End Class

End Class
