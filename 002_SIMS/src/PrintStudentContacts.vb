' Prints the contact list of students registered in the current academic year on A4 portrait
' pages, with one row per parent link showing relationship, contact name and telephones.
' PrintReport loads the rows through GetContacts and starts the print or preview, and
' ContactsReport draws each page from that table. Page state lives in fields: sID is the next row,
' snum the last student printed, cnt the next student number and page the page count. All four are
' reset after the last row. A student's number and name appear only on the first of consecutive
' rows with the same snum, so rows must arrive grouped by student.
Imports System.Drawing.Printing
Public Class PrintStudentContacts
    Implements IDisposable

    ''' <summary>
    ''' cond is added right after the academic year test and before ORDER BY, so it must be empty or
    ''' start with a connector such as AND; classname goes into the title and the document name.
    ''' </summary>
    Public preview As Boolean = True, cond As String = "", classname As String = ""
    Dim PR As RectangleF
    Private printDocument1 As New PrintDocument
    Dim sID As Integer = 0, cnt As Integer = 1, DT As DataTable, page As Integer = 0, snum As String = ""
    Sub PrintReport()
        ' Rows are loaded once, before the dialog, and reused by every render of the document.
        DT = GetContacts()
        Dim printPreviewDialog1 As New PrintPreviewDialog
        Dim PrintDialog1 As New PrintDialog
        PrintDialog1.UseEXDialog = True
        'Set A4 Paper
        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
        ' Add the handler for the paint event
        AddHandler printDocument1.PrintPage, AddressOf ContactsReport
        printDocument1.DocumentName = classname & " Students Contacts__Academic Year__" & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

        Try
            ' A cancelled dialog prints nothing; exceptions from printing or preview are reported
            ' in a message box.
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                printDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = False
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
            MsgBox(ex.Message, MsgBoxStyle.Information, "Honours roll print error")
        End Try
    End Sub
    ''' <summary>
    ''' PrintPage handler. Every page gets the column header row, and the first page also gets the
    ''' school header and title; rows are then drawn from sID until one ends below the margin
    ''' bottom.
    ''' </summary>
    Public Sub ContactsReport(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        page += 1

        Dim SmallFont As Font
        Dim gfx As Graphics = e.Graphics, ht As Integer, LF As Integer, tp As Integer
        Dim ar As Rectangle

        Dim AR_L As New StringFormat, AR_Cc As New StringFormat
        AR_L.Alignment = StringAlignment.Near
        AR_L.LineAlignment = StringAlignment.Center
        AR_Cc.Alignment = StringAlignment.Center
        AR_Cc.LineAlignment = StringAlignment.Center
        tp = 60 : LF = 40 : ht = 20
        If page = 1 Then
            ' Header returns the vertical position below what it drew, and the title goes under
            ' it.
            tp = Header(gfx, False)
            tp += 15
            gfx.DrawString(classname & " Student Contact List", New Font("Arial", 15, FontStyle.Bold), Brushes.Black, 300, tp)
            tp += 30
        End If
        ar = New Rectangle(LF, tp, 40, ht) : SmallFont = New Font("Arial", 9, FontStyle.Bold)
        ' Row height is the bold 9-point font height plus 3 units, replacing the initial 20; data
        ' rows use the same height.
        ht = SmallFont.GetHeight(gfx) + 3
        LF = 40
        ' Columns start at x = 40 with widths 30, 250, 150, 150 and 170, ending at 790.
        ar = New Rectangle(LF, tp, 30, ht)
        gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
        gfx.DrawString("#", SmallFont, Brushes.Black, ar, AR_Cc)

        LF += ar.Width
        ar = New Rectangle(LF, tp, 250, ht)
        gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
        gfx.DrawString(" Student Name", SmallFont, Brushes.Black, ar, AR_L)

        LF += ar.Width
        ar = New Rectangle(LF, tp, 150, ht)
        gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
        gfx.DrawString(" Relationship", SmallFont, Brushes.Black, ar, AR_L)

        LF += ar.Width
        ar = New Rectangle(LF, tp, 150, ht)
        gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
        gfx.DrawString(" Contact Name", SmallFont, Brushes.Black, ar, AR_L)

        LF += ar.Width
        ar = New Rectangle(LF, tp, 170, ht)
        gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
        gfx.DrawString(" Telephone", SmallFont, Brushes.Black, ar, AR_L)

        tp += ht
        SmallFont = New Font("Arial", 9)
        Dim J As Integer
        For J = sID To DT.Rows.Count - 1
            LF = 40
            ar = New Rectangle(LF, tp, 30, ht)
            ' A new snum starts a student: its number and name cells are drawn and cnt advances.
            ' Rows repeating the snum leave those two cells blank and borderless but move LF past
            ' them the same way.
            If snum <> DT.Rows(J)("snum") Then
                gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
                gfx.DrawString(cnt, SmallFont, Brushes.Black, ar, AR_Cc)

                LF += ar.Width
                ar = New Rectangle(LF, tp, 250, ht)
                gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
                gfx.DrawString(" " & DT.Rows(J)("sname"), SmallFont, Brushes.Black, ar, AR_L)
                snum = DT.Rows(J)("snum")
                cnt += 1
            Else
                ' ar still has the 30 width of the number cell, so LF lands where the name cell
                ' starts.
                LF += ar.Width
                ar = New Rectangle(LF, tp, 250, ht)
            End If


            LF += ar.Width
            ar = New Rectangle(LF, tp, 150, ht)
            gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
            gfx.DrawString(" " & DT.Rows(J)("relationship"), SmallFont, Brushes.Black, ar, AR_L)

            LF += ar.Width
            ar = New Rectangle(LF, tp, 150, ht)
            gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
            gfx.DrawString(" " & DT.Rows(J)("contact_name"), SmallFont, Brushes.Black, ar, AR_L)

            LF += ar.Width
            ar = New Rectangle(LF, tp, 170, ht)
            gfx.DrawRectangle(New Pen(Color.Black, 1), ar)
            gfx.DrawString(" " & DT.Rows(J)("Telephone"), SmallFont, Brushes.Black, ar, AR_L)

            tp += ht
            ' The test runs after the row is drawn, so a row ending below the margin bottom is the
            ' last one on its page.
            Dim Print_Area As Rectangle = e.MarginBounds
            If Print_Area.Bottom < tp Then
                ' snum is kept, so a student whose rows continue onto the next page shows no name
                ' there.
                sID = J + 1
                e.HasMorePages = True
                Exit Sub

            End If
        Next
        e.HasMorePages = False


        ' Resetting here lets another render (printing from the preview) start from the top with the header.
        sID = 0 : snum = "" : cnt = 1 : page = 0
    End Sub
    ''' <summary>
    ''' Builds a five-column table (snum, sname, relationship, contact_name, Telephone). The left
    ''' join keeps students with no linked parent, whose relationship, name and telephone come out
    ''' empty. Ordering by lowercase name, then snum, keeps each student's rows together, which
    ''' ContactsReport relies on.
    ''' </summary>
    Function GetContacts() As DataTable
        Dim DataTable As New DataTable
        DataTable.Columns.Add("snum")
        DataTable.Columns.Add("sname")
        DataTable.Columns.Add("relationship")
        DataTable.Columns.Add("contact_name")
        DataTable.Columns.Add("Telephone")
        Using DB As New TalneVel
            Try
                Dim SQL As String = "SELECT snum, sname, pname, email, telelephone1, telelephone2, relation_en, relation_fr FROM students INNER JOIN registration ON (snum=students_snum) LEFT JOIN (student_parent INNER JOIN parent ON (parent.id=parent_id) INNER JOIN relationships ON (relationships.id=relationship)) ON (snum=student_parent.students_snum)" _
                        & " WHERE acadyears_id=" & CurrentAcadYear & cond & " ORDER BY LOWER(sname), snum"
                DB.SQL = SQL
                Dim DT As New DataTable
                DB.FillDataTable(DT, False)
                Dim s As String = ""
                Dim t As String = ""
                ' Row i of the result is filled from row i of the query, so the query order is
                ' kept.
                For i As Integer = 0 To (DT.Rows.Count - 1)
                    DataTable.Rows.Add()
                    s = DT.Rows(i)("snum").ToString()

                    DataTable.Rows(i).Item(0) = DT.Rows(i)("snum").ToString()
                    DataTable.Rows(i).Item(1) = DT.Rows(i)("sname").ToString()
                    DataTable.Rows(i).Item(2) = DT.Rows(i)("relation_en").ToString()
                    DataTable.Rows(i).Item(3) = DT.Rows(i)("pname").ToString()
                    ' Telephones are joined with a slash: phones A and B give "A/B", only the
                    ' second gives "B", and neither gives an empty string.
                    t = DT.Rows(i)("telelephone1").ToString()
                    If DT.Rows(i)("telelephone2").ToString() <> "" Then
                        If t = "" Then
                            t = DT.Rows(i)("telelephone2").ToString()
                        Else
                            t &= "/" & DT.Rows(i)("telelephone2").ToString()
                        End If

                    End If

                    DataTable.Rows(i).Item(4) = t
                Next
            Catch myerror As Exception
                MessageBox.Show(myerror.Message, "Load Datatable Error")

            End Try
        End Using
        Return DataTable
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the PrintPage handler is detached; later calls do nothing further.
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf ContactsReport
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
