' Prints one bilingual report-booklet cover page per student found in a set of selected classes.
' PrintReport first calls ReadClasses to load every student row into the shared DataTable, then
' opens a printer dialog and either previews or prints the document. Each PrintPage event runs
' Cover, which draws the row at index pos and advances it, so pages follow the table's row order.
' printBilingualLabel draws the boxed English/French field captions and returns their width, which
' Cover uses to place each value to the right of its label.
Imports System.Drawing.Printing

Public Class ReportBookletCover
    Implements IDisposable
    Private printDocument1 As New Printing.PrintDocument
    Private printPreviewDialog1 As New PrintPreviewDialog
    Private printDialog1 As New PrintDialog
    Public isA4 As Boolean = True
    Public ClassesList As List(Of String)
    Public backImage As Image = Nothing
    ''' <summary>
    ''' Row index into DT of the next cover to draw; Cover advances it once per page.
    ''' </summary>
    Private cls, ser, strm As Integer
    Private DT As New DataTable
    Private PR As RectangleF
    Public preview As Boolean = True
    Public Sub PrintReport()
        ' Rows must be loaded before the dialog opens; an empty result (including a failed load,
        ' which clears DT) stops here with a message instead of printing blank pages.
        ReadClasses()
        If DT.Rows.Count = 0 Then
            MsgBox("Students not found in selected classes")
            Return
        End If

        Dim printPreviewDialog1 As New PrintPreviewDialog
        Dim printDialog1 As New PrintDialog
        printDialog1.UseEXDialog = True
        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)

        ' Cover is the page renderer; the handler is removed again in Dispose.
        AddHandler printDocument1.PrintPage, AddressOf Cover
        printDocument1.DocumentName = "Report Card Booklet Cover"
        Try
            If printDialog1.ShowDialog = DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                ' Setting isA4 to False switches to landscape, where Cover lays the cover out on
                ' the right half of the sheet.
                If isA4 Then
                    printDocument1.DefaultPageSettings.Landscape = False
                Else
                    printDocument1.DefaultPageSettings.Landscape = True
                End If
                ' Read only after orientation is set, so the printable area matches the chosen
                ' orientation.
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
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Cover print error")
        Finally
            ' The dialogs are created in this method and released in every case, even when
            ' printing throws.
            printPreviewDialog1.Dispose()
            printDialog1.Dispose()
        End Try
    End Sub
    Private pos As Integer = 0
    Private curClass As String = ""
    Private curCLassname As String = ""
    Public Sub Cover(sender As Object, e As Printing.PrintPageEventArgs)
        ' Guards against a page event arriving after the last row.
        If pos >= DT.Rows.Count Then e.HasMorePages = False : Exit Sub

        Dim R As DataRow = DT.Rows(pos)

        ' Rows are appended class by class, so consecutive students usually share a class key and
        ' the class name lookup runs only when the "cls-ser-strm" key changes.
        If curClass <> $"{R("cls")}-{R("ser")}-{R("strm")}" Then
            curClass = $"{R("cls")}-{R("ser")}-{R("strm")}"
            curCLassname = DBmodule.Classname(R("cls"))
        End If

        Dim g As Graphics = e.Graphics
        Dim Width As Integer = 0
        Dim y, Height As Integer
        Dim si, sa As Integer, str As String, SZ As SizeF

        Dim LMMARGIN As Integer = 60, RMMMARGIN As Integer = 60, TOPMARGIN As Integer = 20

        ' In landscape the optional background image fills the left portion, then the origin is
        ' shifted 827 units right so every later drawing call lands beside it.
        If isA4 = False Then
            Dim aRECT As Rectangle = New Rectangle(2, 2, 823, 1165)
            If backImage IsNot Nothing Then
                Using bmp As Bitmap = New Bitmap(backImage)
                    g.DrawImage(bmp, aRECT)
                End Using
            End If
            g.TranslateTransform(827, 0)
        End If

        'Following is the page border rectangle
        Dim rect As Rectangle = New Rectangle(2, 2, 823, 1165)
        ' The header routine draws the top of the page and returns the y position where this
        ' layout continues.
        y = DBmodule.Header(g, False)
        y += 30
        str = DBmodule.Schoolnames(2)
        If lng = "fr" Then
            str = DBmodule.Schoolnames(3)
        End If
        Dim fo As Font

        fo = New Font("Arial", 20, FontStyle.Bold)
        SZ = g.MeasureString(str, fo)
        Width = SZ.Width + 16
        y = y + ((SZ.Height + 16) / 2 - 3)
        Dim sf As StringFormat = New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center

        Dim RC As Rectangle
        RC = New Rectangle(100, y, rect.Width - 200, 7)
        g.FillRectangle(Brushes.DarkSeaGreen, RC)
        y = y - ((SZ.Height + 16) / 2 - 3)
        ' The title box is the text width plus 16, centred horizontally on the page border width.
        RC = New Rectangle((rect.Width - Width) / 2, y, Width, SZ.Height + 16)

        g.FillRectangle(Brushes.DarkSeaGreen, RC)
        g.DrawString(str, fo, Brushes.White, RC, sf)

        y = y + (SZ.Height + 40)
        fo = New Font("Arial Black", 36)
        str = "REPORT BOOKLET"
        sa = g.MeasureString(str, fo).Height
        RC = New Rectangle(60, y, rect.Width - 60, sa + 4)
        g.DrawString(str, fo, Brushes.Black, RC, sf)

        ' Advances by 30 less than the first title's height, so the French title sits close under
        ' the English one.
        y += (sa - 30)
        str = "BULLETIN SCOLAIRE"
        sa = g.MeasureString(str, fo).Height + 4

        RC = New Rectangle(60, y, rect.Width - 60, sa)
        fo = New Font("Arial", 36, FontStyle.Italic)
        g.DrawString(str, fo, Brushes.Black, RC, sf)

        y += sa + 30
        str = curCLassname
        fo = New Font("Calibri light", 40)
        SZ = g.MeasureString(str, fo)
        ' The circle's diameter is the class name width plus 25, so longer names give bigger
        ' circles; the same value is used for width and height to keep it round.
        sa = SZ.Width + 25

        RC = New Rectangle((rect.Width - sa) / 2, y, sa, sa)
        g.DrawEllipse(New Pen(Color.BlanchedAlmond, 25), RC)

        ' A second, thinner ring 10 units outside the first; the name is then centred inside this
        ' enlarged rectangle.
        RC = New Rectangle(RC.X - 10, RC.Y - 10, RC.Width + 20, RC.Height + 20)
        g.DrawEllipse(New Pen(Color.DarkTurquoise, 8), RC)

        g.DrawString(str, fo, Brushes.Black, RC, sf)
        y += 30
        ' Skips past the circle (its diameter) plus spacing before the student fields.
        y += sa + 30


        Dim itemwidth As Integer = rect.Width - 120
        Dim fntTitle As New Font("Arial", 14, FontStyle.Bold)
        Dim itemHt As Integer = fntTitle.GetHeight(g) + 2
        ' The student number is right-aligned in a strip placed just above the first field box,
        ' using y minus the title font height.
        RC = New Rectangle(60, y - itemHt, itemwidth, itemHt)
        sf.Alignment = StringAlignment.Far
        g.DrawString(R("snum"), fntTitle, Brushes.Black, RC, sf)

        Dim fntRecord As New Font("Times New Roman", 15, FontStyle.Bold)

        sf.Alignment = StringAlignment.Near
        RC = New Rectangle(60, y, itemwidth, 50)
        g.DrawRectangle(New Pen(Color.Black, 2), RC)

        'Print Name of student lbl
        Dim lblWidth As Integer = printBilingualLabel(g, RC, "Name and Surname of Student: ", "Nom et Prénoms de l’élève: ")
        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)
        g.DrawString(R("sname"), fntRecord, Brushes.Black, RC, sf)
        y += 50

        'positions student date and place of birth
        RC = New Rectangle(60, y, itemwidth, 50)
        g.DrawRectangle(New Pen(Color.Black, 2), RC)
        lblWidth = printBilingualLabel(g, RC, "Date and place of birth: ", "Date et lieu de naissance: ")

        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)
        str = Format(R("dob"), "dd MMMM yyyy")
        ' The birthplace is appended after a comma only when the column is non-empty, so a missing
        ' place leaves just the formatted date.
        If R("pob").ToString.Length > 0 Then str += ",  " + R("pob").ToString
        g.DrawString(str, fntRecord, Brushes.Black, RC, sf)
        y += 50

        RC = New Rectangle(60, y, itemwidth, 50)
        g.DrawRectangle(New Pen(Color.Black, 2), RC)

        lblWidth = printBilingualLabel(g, RC, "Gender: ", "Genre: ")

        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)
        ' gender_id 1 prints "M"; any other value prints "F".
        str = IIf(R("gender_id") = 1, "M", "F")
        Dim gLen As Integer = g.MeasureString(str, fntRecord).Width + 20

        g.DrawString(str, fntRecord, Brushes.Black, RC, sf)

        ' The next label starts after the gender text plus 20 units rather than at a fixed column.
        RC = New Rectangle(RC.X + gLen, y, itemwidth, 50)
        lblWidth = printBilingualLabel(g, RC, "Unique ID number: ", "Identifiant Unique: ")
        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)
        str = R("UID").ToString
        ' The gap before the next label is sized for a fourteen-digit value, regardless of the
        ' actual ID length.
        gLen = g.MeasureString("00000000000000", fntRecord).Width + 20
        g.DrawString(str, fntRecord, Brushes.Black, RC, sf)

        RC = New Rectangle(RC.X + gLen, y, itemwidth, 50)
        lblWidth = printBilingualLabel(g, RC, "Repeater: ", "Redoublant: ")
        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)
        ' The repeater flag picks one of two symbols drawn in the Wingdings font.
        If R("repeater") = True Then str = ChrW(&HF0FE) Else str = "•"
        g.DrawString(str, New Font("Wingdings", 20), Brushes.Black, RC, sf)
        y += 50

        RC = New Rectangle(60, y, itemwidth, 50)
        g.DrawRectangle(New Pen(Color.Black, 2), RC)
        lblWidth = printBilingualLabel(g, RC, "Parent’s/Guardian’s  name and contact: ", "Noms et contacts des Parents/ Tuteurs: ")
        RC = New Rectangle(RC.X + lblWidth + 5, y, itemwidth - 5 - lblWidth, 50)

        pos += 1
        ' After the last row pos returns to 0, so a later print run of the same document (for
        ' example from the preview window) starts again at the first student.
        If pos < DT.Rows.Count Then e.HasMorePages = True Else pos = 0
    End Sub

    ''' <summary>
    ''' Each ClassesList entry is expected as three integers joined by "-", giving class, series and
    ''' stream; CInt on a non-numeric part throws, which is caught below.
    ''' </summary>
    Private Sub ReadClasses()
        Try
            Dim parts() As String
            Dim sql As String
            For i = 0 To ClassesList.Count - 1
                parts = ClassesList(i).Split("-")
                Using LNB As New TalneVel
                    sql = "SELECT snum, UID, repeater, sname, dob, pob, doe, gender_id, gender_" + lng +
                        ", registration.class_series_classes_id as cls, registration.class_series_series_id as ser, registration.class_series_streams_id as strm," +
                        " gender_id FROM (gender INNER JOIN students ON gender.id = students.gender_id) INNER JOIN registration ON students.snum = registration.students_snum" +
                        " WHERE del=false AND registration.acadyears_id = @YearID AND registration.class_series_classes_id = @Cls AND" +
                        " registration.class_series_series_id = @Ser AND registration.class_series_streams_id = @strm ORDER BY ucase(students.sname) ASC;"
                    ' Placeholders are filled by plain text substitution, using the current
                    ' academic year and the three integer parts.
                    sql = sql.Replace("@YearID", CurrentAcadYear)
                    sql = sql.Replace("@Cls", CInt(parts(0)).ToString)
                    sql = sql.Replace("@Ser", CInt(parts(1)).ToString)
                    sql = sql.Replace("@strm", CInt(parts(2)).ToString)
                    LNB.SQL = sql
                    LNB.FillDataTable(DT, False)
                End Using
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error reading data")
            ' On any failure the table is emptied, so PrintReport reports no students rather than
            ' printing a partial set.
            DT.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Draws a bordered caption box at the left of R holding the English text above the French one
    ''' and returns the box width, the wider of the two measured texts plus 5.
    ''' </summary>
    Public Function printBilingualLabel(g As Graphics, R As Rectangle, str1 As String, str2 As String) As Integer
        Dim fieldNameEn As New Font("Arial", 12), fieldNameFr As New Font("Arial", 12, FontStyle.Italic)
        Dim ItemHt As Integer = fieldNameEn.GetHeight(g) + 5
        Dim widEn As Integer = g.MeasureString(str1, fieldNameEn).Width
        Dim widFr As Integer = g.MeasureString(str2, fieldNameFr).Width
        ' The line height is fixed at 20, replacing the font-based value; with R.Height 50, topY
        ' is R.Y+15, so English is drawn at R.Y+7 and French at R.Y+23.
        ItemHt = 20
        Dim topY As Integer = R.Y + (R.Height - ItemHt) / 2
        Dim labelWid As Integer = widEn
        If labelWid < widFr Then labelWid = widFr
        labelWid += 5
        Dim pn As New Pen(Brushes.Black, 2)
        g.DrawRectangle(pn, New Rectangle(R.X, R.Y, labelWid, R.Height))
        Dim x As Integer = 8
        Dim RC As Rectangle = New Rectangle(R.X + 5, topY - x, labelWid, ItemHt)
        g.DrawString(str1, fieldNameEn, Brushes.Black, RC)
        RC = New Rectangle(R.X + 5, topY + x, labelWid, ItemHt)
        g.DrawString(str2, fieldNameFr, Brushes.Black, RC)
        pn.Dispose()
        fieldNameEn.Dispose()
        fieldNameFr.Dispose()

        Return labelWid
    End Function

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag ensures the PrintPage handler is detached only on the first Dispose call.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf Cover
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
