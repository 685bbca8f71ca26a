''' <summary>
''' Builds and prints a class broadsheet: for one academic year, class, series and optional stream,
''' it reads every student's marks per subject and assessment, pivots them into one row per student
''' and draws them over as many landscape pages as needed. The public fields must be set before
''' PrintSpreadSheet is called. It picks the assessment columns, runs ReadData and then processSheet
''' to fill the shared tables, and hands page drawing to SpreadSheets through the PrintPage event.
''' SpreadSheets keeps its place in Xdata, Ydata, Xcount and page between calls, filling pages
''' downward before moving across to the next group of subjects.
''' </summary>
Public Class SpreadSheet
    Implements IDisposable
    Public preview As Boolean = True  'Page preview on print if true, just print if false
    Private MyLabel As New System.Drawing.Font("arial", 13)
    Private MyData As New System.Drawing.Font("Courier New", 12)
    Public longname As Boolean = True 'School longname in print out or short name
    Public AcadYear, cls, ser, strm, cterm As Integer 'Academic Year and Class to generate official spreadsheet
    Private ClsTxt, Yeartxt As String
    ''' <summary>
    ''' Pivoted result: column 0 holds the student number, then col cells per subject in subjTable
    ''' order, so subject s, assessment k (from 1) sits in column s*col + k.
    ''' </summary>
    Private SpreadData As New DataTable
    ''' <summary>
    ''' Raw query rows: student number, subject id, then one column per entry of sh, in sh order.
    ''' </summary>
    Private Sheet As New DataTable
    ''' <summary>
    ''' Holds no rows; its column names are subject ids and their ordinals give each subject's block
    ''' position in SpreadData.
    ''' </summary>
    Private subjTable As New DataTable
    ''' <summary>
    ''' Xdata and Xlim are the first and last subject indexes on the current page, Ydata the first
    ''' student row, Xcount the 1-based group of subjects across, page the printed page number.
    ''' </summary>
    Private Xdata, Xlim, Ydata, Ylim, Xcount, page As Integer
    ''' <summary>
    ''' Set for each page when subjects remain beyond Xlim.
    ''' </summary>
    Private Hmorepages As Boolean = False
    ''' <summary>
    ''' Drawing treats PR.Height as the width across the page and PR.Width as the height down it.
    ''' </summary>
    Private PR As RectangleF
    Private sh As String = ""  'list of exam types included
    Private col As Integer = 0 'no. of subject columns
    Private headlabs() As String    'Column headers
    Private printDocument1 As New Printing.PrintDocument()
    Private printPreviewDialog1 As New PrintPreviewDialog()
    Private printDialog1 As New PrintDialog()
    Private disposedValue As Boolean = False

    Public Sub PrintSpreadSheet()
        'Prepare for stream subject selection
        printDialog1.UseEXDialog = True
        ' Paging state is reset so a new print starts at the first page and first subject.
        Xdata = 0
        Ydata = 0
        Xcount = 1
        page = 0
        ' Only the first matching offer row decides the assessment columns for the whole class.
        Dim OfferTbl As DataTable = getdatatable(String.Format("SELECT * FROM subject_offers WHERE classes_id={0} AND series_id={1} AND ay_id={2} LIMIT 1", cls, ser, AcadYear))
        sh = ""
        Dim xxx As String
        Dim j As Integer
        If OfferTbl.Rows.Count > 0 Then
            With OfferTbl.Rows(0)
                For j = 0 To OfferTbl.Columns.Count - 1
                    xxx = OfferTbl.Columns(j).ColumnName
                    ' A column ending in "percent" with a value above zero is included; e.g. a
                    ' column named seq3percent gives "Seq3" (character at index 3), and one named
                    ' ex2percent gives "Exam2" (character at index 2).
                    If xxx.ToLower.EndsWith("percent") AndAlso .Item(xxx) > 0 Then
                        xxx = xxx.ToLower
                        If xxx.StartsWith("seq") Then
                            sh = sh & "," & "Seq" & xxx.Substring(3, 1)
                        Else
                            sh = sh & "," & "Exam" & xxx.Substring(2, 1)
                        End If
                    End If
                Next
                ' Drops the leading comma added before the first entry.
                If sh.Length > 0 Then sh = sh.Substring(1)
            End With
        Else
            sh = "Seq1,Seq2,Exam1,Seq3,Seq4,Exam2,Seq5,Seq6,Exam3"
        End If
        ' If sh is empty, Split returns one empty label, so col is 1.
        headlabs = sh.Split(",")
        col = headlabs.Length
        ReadData()
        ' processSheet runs only when rows were read, so SpreadData stays empty otherwise.
        If Sheet.Rows.Count > 0 Then processSheet()

        ' PaperSize dimensions are in hundredths of an inch.
        printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
        ' Removing before adding keeps exactly one handler even when PrintSpreadSheet is called
        ' more than once.
        RemoveHandler printDocument1.PrintPage, AddressOf SpreadSheets
        AddHandler printDocument1.PrintPage, AddressOf SpreadSheets
        printDocument1.DocumentName = Dlookup("academic_year", "acadyears", "id=" & AcadYear) & " - Broadsheet " & Classname(cls, ser, strm)
        If printDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            'get selected printer
            printDocument1.PrinterSettings = printDialog1.PrinterSettings
            printDocument1.DefaultPageSettings.Landscape = True
            ' PR is read after the orientation is set, and SpreadSheets relies on it for every
            ' layout calculation.
            PR = printDocument1.DefaultPageSettings.PrintableArea
            If preview Then
                printPreviewDialog1.Document = printDocument1
                printPreviewDialog1.Icon = myicon
                printPreviewDialog1.WindowState = FormWindowState.Maximized
                printPreviewDialog1.ShowInTaskbar = False
                printPreviewDialog1.ShowDialog()
                Exit Sub
            Else
                printDocument1.Print()
            End If
        End If
    End Sub

    ''' <summary>
    ''' PrintPage handler that draws one page per call and sets e.HasMorePages to request the next
    ''' one.
    ''' </summary>
    Public Sub SpreadSheets(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim gra As Graphics = e.Graphics
        ' Mono gives a 0 x 0 printable area: the page drawn on gives the width across (PR.Height) and down (PR.Width).
        If PR.Width <= 0 OrElse PR.Height <= 0 Then PR = New RectangleF(0, 0, gra.VisibleClipBounds.Height, gra.VisibleClipBounds.Width)
        Dim myFnt As New Font("arial", 5)
        Dim myh, rw As Long
        Dim pcols, ch, i, j, k As Integer
        Dim cp As Pen
        Dim cr As Rectangle
        Dim ch0, st As Integer
        Dim L As StringFormat
        Dim s0 As String
        Dim lb, mw As Integer
        ' Widths of the student number column and the name column.
        Dim shf() As Integer = {40, 150}
        Dim ssz As SizeF

        'Horizontal position where spreadsheet begins
        ch = 35

        pcols = 6

        'Horizontal position of first subject
        i = Xdata
        shf(0) = 40
        shf(1) = 150

        page += 1
        myh = 30
        cp = New Pen(Brushes.Silver, 1)
        ' A mark cell is as wide as "88.88" in the 5-point font, and ch0 is the row height.
        mw = Convert.ToInt32(gra.MeasureString("88.88", myFnt).Width)
        ch0 = myFnt.GetHeight(gra)
        ' myh is the top of the first data row; the header band above it gets one extra line when
        ' there is more than one section, for the section name.
        If Dcount("sections", "", "*") > 1 Then myh = 50 + 4 * ch0 Else myh = 50 + 3 * ch0

        ' The pcols line below fits whole subject blocks of col * mw into the width left after st
        ' and a right margin of 2*ch; e.g. width 1100, st 225, mw 20 and col 9 give 805 \ 180 = 4
        ' subjects per page.
        Dim xt As Integer
        'Determine initial horizontal shift (35 + 40 + 150 = 225)
        st = ch + shf(0) + shf(1)

        'Determine number of cols per page
        pcols = (PR.Height - st - 2 * ch) \ (mw * col)

        'Establish last col of page
        If Xcount * pcols >= subjTable.Columns.Count Then
            ' With pcols 4 and 10 subjects, groups 1 and 2 end at indexes 3 and 7; group 3 reaches
            ' 12 >= 10, so it ends at 9 and no further group is requested.
            Xlim = subjTable.Columns.Count - 1
            Hmorepages = False
        Else
            Xlim = Xcount * pcols - 1
            Hmorepages = True
        End If

        If plim = 0 Then gra.DrawString("DEMO", WMFont, WMBrush, 200, 240)

        ' The language selects between name entries 0/2 and 1/3.
        If lng = "en" Then
            If longname Then s0 = Schoolnames(0) Else s0 = Schoolnames(2)
        Else
            If longname Then s0 = Schoolnames(1) Else s0 = Schoolnames(3)
        End If

        ' With several sections, the school name moves up one line and the section name takes the
        ' line the school name uses otherwise.
        If Dcount("sections", "", "*") > 1 Then
            s0 = UCase(s0)
            ssz = gra.MeasureString(s0, myFnt)
            lb = Convert.ToInt32(ssz.Width)
            ' Centres the text across the page width.
            gra.DrawString(s0, myFnt, Brushes.Black, (PR.Height - lb) / 2, myh - 5 * ch0)
            s0 = section_name
            ssz = gra.MeasureString(s0, myFnt)
            lb = Convert.ToInt32(ssz.Width)
            gra.DrawString(s0, myFnt, Brushes.Black, (PR.Height - lb) / 2, myh - 4 * ch0)
        Else
            s0 = UCase(s0)
            ssz = gra.MeasureString(s0, myFnt)
            lb = Convert.ToInt32(ssz.Width)
            gra.DrawString(s0, myFnt, Brushes.Black, (PR.Height - lb) / 2, myh - 4 * ch0)
        End If

        s0 = "CLASS BROADSHEET"
        ssz = gra.MeasureString(s0, myFnt)
        lb = Convert.ToInt32(ssz.Width)
        gra.DrawString(s0, myFnt, Brushes.Black, (PR.Height - lb) / 2, myh - 3 * ch0)

        ' The year and class labels sit above the number and name columns, on the same lines as
        ' the subject headers.
        cr = New Rectangle(ch, myh - 2 * ch0, shf(0) + shf(1), ch0)
        gra.DrawString("Academic Year: " & Dlookup("academic_year", "acadyears", "id=" & AcadYear), myFnt, Brushes.Black, cr)

        cr = New Rectangle(ch, myh - 1 * ch0, shf(0) + shf(1), ch0)
        s0 = Classname(cls, ser, strm)
        gra.DrawString("Class: " & s0, myFnt, Brushes.Black, cr)

        ' The footer sits 50 units above the bottom edge, and the row loop breaks the page before
        ' reaching it.
        gra.DrawString("Page " & page, myFnt, Brushes.Black, ch, PR.Width - 50)
        gra.DrawString("Printed on:  " & Format(Date.Today, "dd MMMM yyyy"), myFnt, Brushes.Black, ch + 200, PR.Width - 50)
        gra.DrawString("Note: Seq1 through Seq6 indicate sequence 1 through sequence 6 respectively and Exam1, Exam2, Exam3 indicate first, second and third term examinations respectively", myFnt, Brushes.Black, ch + 350, PR.Width - 50)

        L = New StringFormat
        L.Alignment = StringAlignment.Center
        L.LineAlignment = StringAlignment.Center
        k = 0

        ' Each subject gets a title cell with its coefficient in brackets spanning col cells, then
        ' one cell per assessment label; k counts subjects on this page from 0.
        For i = Xdata To Xlim
            s0 = Dlookup("subject_title", "subjects", "id=" & subjTable.Columns(i).ColumnName) & " ("
            s0 = s0 & Dlookup("coef", "subject_offers", "ay_id= " & AcadYear & " AND subjects_id=" & subjTable.Columns(i).ColumnName & " and classes_id=" & cls & " and series_id=" & ser) & ")"


            cr = New Rectangle(st + col * mw * k, myh - 2 * ch0, col * mw, ch0)
            gra.DrawRectangle(cp, cr)
            ssz = gra.MeasureString(s0, myFnt)
            xt = Convert.ToInt32(ssz.Width)

            gra.DrawString(s0, myFnt, Brushes.Black, st + col * mw * k + (col * mw - xt) / 2, myh - 2 * ch0)

            For lb = 0 To col - 1
                cr = New Rectangle(st + k * col * mw + lb * mw, myh - ch0, mw, ch0)
                FitText(gra, headlabs(lb), myFnt, Brushes.Black, cr, L)
                gra.DrawRectangle(cp, cr)
            Next
            k = k + 1
        Next

        ' Xdata*col is the column just before the first cell of subject Xdata; the k = 0 pass
        ' draws the number and name instead, so e.g. Xdata 4 and col 9 start at 36 and the marks
        ' begin at column 37.
        i = Xdata * col

        'Print St numbers and data from spreadsheet
        L.Alignment = StringAlignment.Far
        For rw = Ydata To SpreadData.Rows.Count - 1
            k = 0
            For j = i To SpreadData.Columns.Count - 1
                s0 = SpreadData.Rows(rw).Item(j).ToString
                If k = 0 Then
                    s0 = SpreadData.Rows(rw).Item(0).ToString
                    gra.DrawString(s0, myFnt, Brushes.Black, ch, myh)
                    gra.DrawRectangle(cp, ch, myh, shf(0), ch0)
                    s0 = Dlookup("sname", "students", "snum='" & s0 & "'")
                    cr = New Rectangle(ch + shf(0), myh, shf(1), ch0)
                    gra.DrawString(s0, myFnt, Brushes.Black, cr)
                    gra.DrawRectangle(cp, cr)
                Else
                    ' Cells are placed by k, not j, so each page starts its marks at x = st.
                    cr = New Rectangle(st + (k - 1) * mw, myh, mw + 1, ch0)
                    ' A four-character mark such as "8.50" becomes "08.50", matching the
                    ' five-character width of "88.88".
                    If s0.Length = 4 Then s0 = "0" & s0
                    gra.DrawString(s0, myFnt, Brushes.Black, cr, L)
                    gra.DrawRectangle(cp, st + (k - 1) * mw, myh, mw, ch0)
                    ' Stops after the last cell of subject Xlim; with Xlim 7 and col 9 that is
                    ' column 72 = 7*9 + 9.
                    If j >= (Xlim + 1) * col Then Exit For
                End If
                k = k + 1
            Next
            ' Breaks the page when another row would reach the footer, unless this was the last
            ' row; the next call resumes at the next student with the same subjects.
            If myh + 2 * ch0 > PR.Width - 50 And rw < (SpreadData.Rows.Count - 1) Then
                Ydata = rw + 1
                e.HasMorePages = True
                Exit Sub
            End If
            myh = myh + ch0
        Next
        ' After the last student, the next page restarts at the first row.
        Ydata = 0
        Xcount += 1
        If Hmorepages Then
            e.HasMorePages = True
            ' Moves across to the next group of subjects.
            Xdata += pcols
        Else
            e.HasMorePages = False
            ' Full reset, so printing the same document again, for example from the preview,
            ' starts at page 1.
            Xdata = 0
            Ydata = 0
            Xcount = 1
            page = 0
        End If
    End Sub

    Public Sub ReadData()
        Using cmd As New TalneVel
            Try
                ' The entries of sh are used lower-cased as result column names, so each label
                ' must match a results column; rows are ordered by student name.
                cmd.SQL = "SELECT students_snum, subjects_id, " & LCase(sh) &
                " FROM students, registration INNER JOIN results ON (registration.acadyears_id = results.registration_acadyears_id) AND (registration.students_snum = results.registration_students_snum) WHERE del=0 AND snum = students_snum and registration.acadyears_id = " & AcadYear &
                " AND registration.class_series_classes_id = " & cls & " AND registration.class_series_series_id = " & ser & If(strm > 0, " AND registration.class_series_streams_id = " & strm, "") & " ORDER BY ucase(sname) ASC;"
                cmd.InitializeCommand()
                cmd.FillDataTable(Sheet)
            Catch ex As Exception
                ' On failure the message is shown and Sheet keeps whatever it held.
                MessageBox.Show(ex.Message, "read spreadsheet error")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Builds the column layout from the distinct subjects, then copies each Sheet row's
    ''' assessments into its student's SpreadData row.
    ''' </summary>
    Public Sub processSheet()
        Dim i, k, j As Long
        Dim s0, s1 As String
        Dim s2 As Integer
        Using cmd As New TalneVel
            Try
                cmd.SQL = "SELECT distinct subjects_id FROM registration, results WHERE registration.students_snum = results.registration_students_snum AND registration.acadyears_id = results.registration_acadyears_id AND registration.acadyears_id = @yearID AND registration.class_series_classes_id = @cls " & _
                " AND registration.class_series_series_id = @ser" & If(strm > 0, " AND registration.class_series_streams_id = " & strm, "") & " ORDER BY subjects_id ASC;"
                cmd.InitializeCommand()
                cmd.AddParameter("@yearID", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, AcadYear)
                cmd.AddParameter("@cls", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, cls)
                cmd.AddParameter("@ser", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, ser)
                cmd.OpenConnection()
                cmd.DataReader = cmd.Command.ExecuteReader
                If cmd.DataReader.HasRows Then
                    ' One column per subject block is added, named by number; e.g. col 3 with two
                    ' subjects gives columns 0, 1–3 and 4–6.
                    SpreadData.Columns.Add(0)
                    k = 0
                    Do While cmd.DataReader.Read
                        subjTable.Columns.Add(cmd.DataReader(0).ToString)
                        For j = 1 To col
                            SpreadData.Columns.Add(k * col + j)
                        Next
                        k = k + 1
                    Loop
                End If
                cmd.DataReader.Close()
                cmd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read data Error")
            End Try
        End Using

        s1 = ""
        j = 0
        ' Without subjects there is no layout to fill, so no rows are added.
        If subjTable.Columns.Count <= 0 Then Exit Sub

        For i = 0 To Sheet.Rows.Count - 1
            ' A new output row starts each time the student number changes, so each student's
            ' Sheet rows must be consecutive; j counts the rows added so far.
            If Not Sheet.Rows(i).Item(0) = s1 Then
                s1 = Sheet.Rows(i).Item(0)
                SpreadData.Rows.Add(j)
                SpreadData.Rows(j).Item(0) = s1
                j = j + 1
            End If
            For k = 1 To col
                s0 = Sheet.Rows(i).Item(1).ToString
                s2 = subjTable.Columns(s0).Ordinal
                ' Sheet column k + 1 holds the kth assessment after the number and subject id;
                ' e.g. col 9, subject ordinal 2 and k 1 write SpreadData column 19 from Sheet
                ' column 2.
                SpreadData.Rows(j - 1).Item(CInt(s2 * col + k)) = Sheet.Rows(i).Item(CInt(k + 1))
            Next
        Next
    End Sub

    'Dispose() method needed to implement IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes every Dispose call after the first do nothing.
        If Not disposedValue Then
            ' PrintSpreadSheet keeps one registration of the handler, and this removes it.
            RemoveHandler printDocument1.PrintPage, AddressOf SpreadSheets
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
