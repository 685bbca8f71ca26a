' Prints timetables and fee receipts through System.Drawing printing, with each nested class
' owning a PrintDocument whose PrintPage event it wires to its own drawing method.
' ClassTimeTable.PrintTable sets up the document, asks for a printer, then previews or prints, and
' the framework calls Table to draw the page. The timetable drawers read rows from a DataGridView
' whose cells 0 to 3 hold day, period and two text columns, and merge runs of equal day values
' into one tall day cell. FeeReceipt loads its header data before printing and can look up a
' student's section for the current academic year.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml

Partial Public Class Printting


    Partial Public Class StaffTimeTable
        Implements IDisposable

        ''' <summary>
        ''' PrintPage handler that draws the whole teacher timetable on one page: a centred title,
        ''' the academic year at the right, the teacher line, column headings at y 100, then one
        ''' bordered row per grid row.
        ''' </summary>
        Sub Table(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim labfont As New System.Drawing.Font("arial", 12)
            Dim j As Integer
            Dim p As Pen
            Dim r As Rectangle
            Dim ht As Integer
            Dim ttl As String = ""
            ' Column widths for day, period, class and subject; each column starts at x 100 plus
            ' the widths to its left, so the subject column starts at 100+90+120+250 = 560.
            Dim length(3) As Integer
            Dim curDay As String
            p = New Pen(Brushes.Black, 1)
            ht = 25
            length(0) = 90
            length(1) = 120
            length(2) = 250
            length(3) = 250

            r = New Rectangle()

            If lng = "en" Then
                If longname Then
                    ttl = Schoolnames(0)
                Else
                    ttl = Schoolnames(2)
                End If
            Else
                If longname Then
                    ttl = Schoolnames(1)
                Else
                    ttl = Schoolnames(3)
                End If
            End If
            ttl = "TEACHER'S TIMETABLE"
            Dim wid As Integer
            ' The title is centred on an 830-unit page width, the same width that ClassTimeTable
            ' sets for its A4 paper size.
            wid = g.MeasureString(ttl, labfont).Width
            g.DrawString(ttl, labfont, Brushes.Black, (830 - wid) / 2, 45)
            ttl = "" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            Dim ts As SizeF = g.MeasureString(ttl, labfont)
            wid = ts.Width
            ' The year is right-aligned with a 30-unit margin: a 100-wide string starts at
            ' 830-100-30 = 700.
            g.DrawString(ttl, labfont, Brushes.Black, (830 - wid - 30), 45)

            g.DrawString("Teacher: " & teacher, labfont, Brushes.Black, 45, 45 + ht)
            g.DrawString("  Day", labfont, Brushes.Black, 100, 100)
            g.DrawString(" Period", labfont, Brushes.Black, 100 + length(0), 100)
            g.DrawString("    CLass", labfont, Brushes.Black, 100 + length(0) + length(1), 100)
            g.DrawString("    Subject", labfont, Brushes.Black, 100 + length(0) + length(1) + length(2), 100)

            ' curDay is the day of the run being collected, nop counts its rows and topy is the y
            ' of its first row; the day cell is drawn only when the run ends.
            curDay = ""
            Dim nop As Integer = 0
            Dim topy As Integer = 100 + ht
            ttl = ""
            Dim hts As Integer
            For j = 0 To DGV.Rows.Count - 1
                ' Row j sits one row below the headings, at y 100+(j+1)*ht, so with ht 25 the
                ' first row starts at 125.
                r = New Rectangle(100 + length(0), 100 + (j + 1) * ht, length(1), ht)
                g.DrawString(DGV.Rows(j).Cells(1).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)

                r = New Rectangle(100 + length(0) + length(1), 100 + (j + 1) * ht, length(2), ht)
                g.DrawString(DGV.Rows(j).Cells(2).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)

                r = New Rectangle(100 + length(0) + length(1) + length(2), 100 + (j + 1) * ht, length(3), ht)
                g.DrawString(DGV.Rows(j).Cells(3).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)
                'write the day name
                'write the day name
                If DGV.Rows(j).Cells(0).Value <> curDay And curDay <> "" Then
                    ' A new day closes the previous run of nop rows. Example with ht 25 and three
                    ' Monday rows followed by Tuesday: at j=3 the box starts at 100+(3-3+1)*25 =
                    ' 125 and is 75 high, and the name is drawn at 125+25*(3-1)/2 = 150.
                    hts = nop
                    r = New Rectangle(100, 100 + (j - nop + 1) * ht, length(0), ht * hts)
                    g.DrawRectangle(p, r)
                    ts = g.MeasureString(curDay, labfont)
                    wid = ts.Width
                    g.DrawString(curDay, labfont, Brushes.Black, 100 + ((length(0) - wid) / 2), topy + ht * (hts - 1) / 2)
                    ' The current row starts the new run, so the count restarts at 1 and its top
                    ' is this row.
                    nop = 1
                    topy = 100 + (j + 1) * ht
                    Curday = DGV.Rows(j).Cells(0).Value
                Else
                    ' The first row also lands here, because curDay is still empty and the change
                    ' test needs a non-empty curDay.
                    curDay = DGV.Rows(j).Cells(0).Value
                    nop += 1
                    If nop = 1 Then topy = 100 + (j + 1) * ht
                End If
                ' The final run is never closed by a day change, so it is boxed here; with j=3 and
                ' nop=1 the box starts at 100+(3-1+2)*25 = 200, the same y as the row itself.
                If j = DGV.Rows.Count - 1 Then
                    r = New Rectangle(100, 100 + (j - nop + 2) * ht, length(0), ht * nop)
                    g.DrawRectangle(p, r)
                    ts = g.MeasureString(curDay, labfont)
                    wid = ts.Width
                    g.DrawString(curDay, labfont, Brushes.Black, 100 + ((length(0) - wid) / 2), topy + ht * (nop - 1) / 2)
                End If
            Next

        End Sub
#Region "dispose"
        ''' <summary>
        ''' Runs once, guarded by disposedValue; it disposes MKS and detaches Table from the
        ''' document's PrintPage event.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                MKS.Dispose()
                RemoveHandler printDocument1.PrintPage, AddressOf Table
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
  
    Public Class ClassTimeTable
        Implements IDisposable
        Private printDocument1 As New System.Drawing.Printing.PrintDocument
        Private printPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
        Private printDialog1 As New System.Windows.Forms.PrintDialog
        ''' <summary>
        ''' MyLabel and MyData are printing fonts; PrintTable resets MyData to Arial 11 before each
        ''' print.
        ''' </summary>
        Private MyLabel As New Font("arial", 13)
        Private MyData As New Font("Courier New", 12)
        Public clsname As String
        ''' <summary>
        ''' When true the page is shown in a maximised preview window; when false it goes straight
        ''' to the chosen printer.
        ''' </summary>
        Public preview As Boolean = True
        Public dgv As DataGridView
        Public longname As Boolean = True

        Dim ClsTxt As String
        Dim Yeartxt As String
        Dim _width As Integer
        Dim _length As Integer
        Dim _pm As Integer
        Dim curSt As Integer = 0
        Dim pg As Integer = 1
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Sets the page up, asks the user for a printer and, only on OK, previews or prints; any
        ''' exception from the dialogs or printing is shown in a message box instead of being
        ''' raised.
        ''' </summary>
        Public Sub PrintTable()
            printDialog1.UseEXDialog = True
            Dim pfc As New System.Drawing.Text.PrivateFontCollection
            Try
            Catch ex As Exception
                MyData = New Font("Arial", 11)
            End Try
            MyData = New Font("Arial", 11)
            ' PaperSize dimensions are in hundredths of an inch, so 830 by 1150 is an 8.3 by 11.5
            ' inch page, matching the x coordinates Table uses.
            printDocument1.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("A4", 830, 1150)
            ' The handler is attached here and removed in Dispose.
            AddHandler printDocument1.PrintPage, AddressOf Table
            printDocument1.DocumentName = "Class Timetable _ " & clsname
            Try
                If printDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' The user's printer choice is copied into the document before portrait
                    ' orientation is forced.
                    printDocument1.PrinterSettings = printDialog1.PrinterSettings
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
                MsgBox(ex.Message, MsgBoxStyle.Information, "Class Timetable print error")
            End Try
        End Sub
        ''' <summary>
        ''' Draws the class timetable the same way as the staff version, with a period, subject and
        ''' teacher column, but shrinks the rows to keep every grid row on the single page.
        ''' </summary>
        Sub Table(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim labfont As New System.Drawing.Font("arial", 12)
            Dim j As Integer
            Dim p As Pen
            Dim r As Rectangle
            Dim ht As Integer
            Dim ttl As String = ""
            Dim length(3) As Integer
            Dim curDay As String
            p = New Pen(Brushes.Black, 1)
            ht = 20
            length(0) = 100
            length(1) = 110
            length(2) = 250
            length(3) = 250

            r = New Rectangle()

            If lng = "en" Then
                If longname Then
                    ttl = Schoolnames(0)
                Else
                    ttl = Schoolnames(2)
                End If
            Else
                If longname Then
                    ttl = Schoolnames(1)
                Else
                    ttl = Schoolnames(3)
                End If
            End If
            ttl = "CLASS TIMETABLE"
            Dim wid As Integer
            wid = g.MeasureString(ttl, labfont).Width
            g.DrawString(ttl, labfont, Brushes.Black, (830 - wid) / 2, 45)
            ttl = "" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
            Dim ts As SizeF = g.MeasureString(ttl, labfont)
            wid = ts.Width
            g.DrawString(ttl, labfont, Brushes.Black, (830 - wid - 30), 45)

            g.DrawString("Class: " & clsname, labfont, Brushes.Black, 45, 45 + ht)
            g.DrawString("  Day", labfont, Brushes.Black, 100, 100)
            g.DrawString("  Period", labfont, Brushes.Black, 100 + length(0), 100)
            g.DrawString("       Subject", labfont, Brushes.Black, 100 + length(0) + length(1), 100)
            g.DrawString("       Teacher", labfont, Brushes.Black, 100 + length(0) + length(1) + length(2), 100)

            curDay = ""
            Dim nop As Integer = 0
            Dim topy As Integer = 100 + ht
            Dim hts As Integer
            ' Row space is fixed at 45 rows of 20 units, 900 units in all.
            Dim maxSpace As Integer = 45 * ht
            Dim fntSize = 12
            If dgv.Rows.Count > 45 Then
                ' With more than 45 rows the row height shares the 900 units by integer division:
                ' 60 rows give 900\60 = 15.
                ht = maxSpace \ dgv.Rows.Count
                ' The font drops one point at a time from 12 until its line height on this
                ' Graphics fits inside the reduced row height.
                While labfont.GetHeight(g) > ht
                    fntSize -= 1
                    labfont = New Font("arial", fntSize)
                End While
            End If
            For j = 0 To dgv.Rows.Count - 1
                r = New Rectangle(100 + length(0), 100 + (j + 1) * ht, length(1), ht)
                g.DrawString(dgv.Rows(j).Cells(1).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)

                r = New Rectangle(100 + length(0) + length(1), 100 + (j + 1) * ht, length(2), ht)
                g.DrawString(dgv.Rows(j).Cells(2).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)

                r = New Rectangle(100 + length(0) + length(1) + length(2), 100 + (j + 1) * ht, length(3), ht)
                g.DrawString(dgv.Rows(j).Cells(3).Value, labfont, Brushes.Black, r)
                g.DrawRectangle(p, r)
                'write the day name
                'write the day name
                If dgv.Rows(j).Cells(0).Value <> curDay And curDay <> "" Then
                    hts = nop
                    ' Same day-merging step as in StaffTimeTable, using the row height that may
                    ' have been shrunk above.
                    r = New Rectangle(100, 100 + (j - nop + 1) * ht, length(0), ht * hts)
                    g.DrawRectangle(p, r)
                    ts = g.MeasureString(curDay, labfont)
                    wid = ts.Width
                    g.DrawString(curDay, labfont, Brushes.Black, 100 + ((length(0) - wid) / 2), topy + ht * (hts - 1) / 2)
                    nop = 1
                    topy = 100 + (j + 1) * ht
                    Curday = dgv.Rows(j).Cells(0).Value
                Else
                    curDay = dgv.Rows(j).Cells(0).Value
                    nop += 1
                    If nop = 1 Then topy = 100 + (j + 1) * ht
                End If
                If j = dgv.Rows.Count - 1 Then
                    ' Closes the last day run, which has no following day change to trigger it.
                    r = New Rectangle(100, 100 + (j - nop + 2) * ht, length(0), ht * nop)
                    g.DrawRectangle(p, r)
                    ts = g.MeasureString(curDay, labfont)
                    wid = ts.Width
                    g.DrawString(curDay, labfont, Brushes.Black, 100 + ((length(0) - wid) / 2), topy + ht * (nop - 1) / 2)
                End If

            Next

        End Sub
#Region "dispose"
        Private disposedValue As Boolean
        ''' <summary>
        ''' Runs once: disposes MKS, detaches the PrintPage handler, then disposes the two dialogs
        ''' and the document it created.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                MKS.Dispose()
                RemoveHandler printDocument1.PrintPage, AddressOf Table
                printPreviewDialog1.Dispose()
                printDialog1.Dispose()
                printDocument1.Dispose()
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
    Partial Public Class FeeReceipt
        Implements IDisposable
        Public preview As Boolean = True
        Public longname As Boolean = True
        ''' <summary>
        ''' Overwritten at the start of each PrintReceipt call from FeeReceiptIsDouble.
        ''' </summary>
        Public withDuplicate As Boolean = True
        Private printDocument1 As New System.Drawing.Printing.PrintDocument
        Dim front As Boolean = True
        Dim id As Integer
        ''' <summary>
        ''' Holds four header strings that LoadHdata fills before printing.
        ''' </summary>
        Dim hdata(3) As String
        Dim PR As RectangleF
        Dim sf_center, sf_left, sf_right As New StringFormat
        Dim fd As New Font("Arial Rounded MT Bold", 10)
        Dim Lab As Font
        Public sid As String
        Private disposedValue As Boolean

        ''' <summary>
        ''' Stores the receipt id and loads header data before any dialog opens, so both are set
        ''' before printing can begin.
        ''' </summary>
        Public Sub PrintReceipt(ByVal fid As Integer)
            withDuplicate = FeeReceiptIsDouble("")
            id = fid
            LoadHdata()
            Dim PPD As New PrintPreviewDialog, PD As New PrintDialog
            PD.UseEXDialog = True
            AddHandler printDocument1.PrintPage, AddressOf Receipt
            printDocument1.DocumentName = "Fee Receipt"
            Try
                If PD.ShowDialog() = DialogResult.OK Then
                    printDocument1.PrinterSettings = PD.PrinterSettings
                    ' The printable area is captured after the chosen printer's settings are
                    ' applied, so it reflects that printer.
                    PR = printDocument1.DefaultPageSettings.PrintableArea
                    If preview Then
                        PPD.Document = printDocument1
                        PPD.WindowState = FormWindowState.Maximized
                        PPD.ShowInTaskbar = False
                        PPD.ShowDialog()
                    Else
                        printDocument1.Print()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Receipt print error")
            Finally
                ' The preview and print dialogs are local to this call and are disposed here
                ' whether printing succeeded, was cancelled or failed.
                PPD.Dispose()
                PD.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Returns the section identifier of the student's registration in the current academic
        ''' year, or an empty string when there is no match or the query fails.
        ''' </summary>
        Public Function GetStudentSection(ByVal snum As String) As String
            Dim sec As String = ""
            Using BS As New TalneVel
                Try
                    ' The student number is passed as the @snum parameter, while the academic year
                    ' id is joined into the SQL text.
                    BS.SQL = "Select identifier from  registration" & _
                        " INNER JOIN classes ON (class_series_classes_id = classes.id) " & _
                        "INNER JOIN sections ON (sections_id=sections.id) " & _
                        " WHERE students_snum = @snum AND acadyears_id = " & CurrentAcadYear & " ;"
                    BS.InitializeCommand()
                    Dim snumParam = BS.Command.CreateParameter()
                    snumParam.ParameterName = "@snum"
                    ' A Nothing student number is sent as an empty string instead of a null value.
                    snumParam.Value = If(snum, "")
                    BS.Command.Parameters.Add(snumParam)
                    BS.OpenConnection()
                    BS.DataReader = BS.Command.ExecuteReader()
                    ' Only the first matching row is read; any further registrations are ignored.
                    If BS.DataReader.HasRows Then
                        BS.DataReader.Read()
                        sec = BS.DataReader("identifier").ToString
                    End If
                    BS.DataReader.Close()
                    BS.CloseConnection()
                Catch ex As Exception
                    ' Errors are shown to the user and not re-thrown, so the caller gets the empty
                    ' default.
                    MessageBox.Show(ex.Message, "Error Acquiring section Name")
                End Try
            End Using
            Return sec
        End Function

    End Class
  
End Class
