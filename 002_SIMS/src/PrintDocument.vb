' Two PrintDocument subclasses render pages to something other than a printer. Each raises its own
' shadowed BeginPrint, PrintPage and EndPrint events, with a Nothing sender, and repeats PrintPage
' for as long as the handler sets HasMorePages. ImgPrintDocument draws each page on a white bitmap
' sized to the default page bounds and appends it to the caller's list. pdfPrintDocument draws
' each page on an A4-proportioned bitmap and embeds it as a PNG image in an iTextSharp document
' written to PrinterSettings.PrintFileName. Handlers must be attached to these shadowed events,
' because the print methods here raise no others.
Imports System.Drawing.Printing
Imports System.IO
Imports iTextSharp.text.pdf
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class ImgPrintDocument
    Inherits System.Drawing.Printing.PrintDocument

    Public Shadows Event PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Public Shadows Event BeginPrint As System.Drawing.Printing.PrintEventHandler
    Public Shadows Event EndPrint As System.Drawing.Printing.PrintEventHandler

    ''' <summary>
    ''' The bitmaps added to imList are not disposed here, so the caller owns them.
    ''' </summary>
    Public Sub print(ByRef imList As List(Of Image))
        Dim args As Printing.PrintPageEventArgs
        Dim mArgs As New PrintEventArgs

        RaiseEvent BeginPrint(Nothing, mArgs)
        Do
            Dim prtform As PrinterSettings = Me.PrinterSettings
            Dim im As New Bitmap(prtform.DefaultPageSettings.Bounds.Size.Width, prtform.DefaultPageSettings.Bounds.Size.Height)
            Dim g As Graphics = Graphics.FromImage(im)
            g.Clear(Color.White)
            Dim m As Margins = prtform.DefaultPageSettings.Margins
            ' MarginBounds is the paper size minus the margins, and PageBounds is the full default
            ' page.
            args = New PrintPageEventArgs(g, New Rectangle(m.Left, m.Top, DefaultPageSettings.PaperSize.Width - m.Left - m.Right, DefaultPageSettings.PaperSize.Height - m.Top - m.Bottom), prtform.DefaultPageSettings.Bounds, prtform.DefaultPageSettings)
            ' Cleared before each page so that the loop stops unless the handler asks for another
            ' page.
            args.HasMorePages = False

            RaiseEvent PrintPage(Nothing, args)
            g.Dispose()
            imList.Add(im)
        Loop While args.HasMorePages
        RaiseEvent EndPrint(Nothing, mArgs)
    End Sub
End Class

Public Class pdfPrintDocument
    Inherits System.Drawing.Printing.PrintDocument

    Public Shadows Event PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    Public Shadows Event BeginPrint As System.Drawing.Printing.PrintEventHandler
    Public Shadows Event EndPrint As System.Drawing.Printing.PrintEventHandler

    Public Sub print()
        Dim args As PrintPageEventArgs
        Dim mArgs As New PrintEventArgs
        RaiseEvent BeginPrint(Nothing, mArgs)

        Dim filePath As String = PrinterSettings.PrintFileName
        Using stream As FileStream = New FileStream(filePath, FileMode.Create)

            ' Zero margins let each page image cover the whole A4 page.
            Dim doc = New iTextSharp.text.Document(iTextSharp.text.PageSize.A4, 0, 0, 0, 0)
            PdfWriter.GetInstance(doc, stream)
            doc.Open()

            Do
                Dim prtform As PrinterSettings = Me.PrinterSettings
                ' 1.38889 is 100/72, which turns A4's 595 x 842 points into a bitmap of about 826
                ' x 1169, in hundredths of an inch.
                Dim bsize As New Point(doc.PageSize.Width * 1.38889, doc.PageSize.Height * 1.38889)
                Dim im As New Bitmap(bsize.X, bsize.Y)
                Dim g As Graphics = Graphics.FromImage(im)
                g.Clear(Color.White)

                ' MarginBounds covers the whole bitmap, and handlers receive no PageSettings.
                args = New PrintPageEventArgs(g, New Rectangle(New Point(0, 0), bsize), prtform.DefaultPageSettings.Bounds, Nothing)
                args.HasMorePages = False
                RaiseEvent PrintPage(Nothing, args)

                Dim png As New MemoryStream
                im.Save(png, System.Drawing.Imaging.ImageFormat.Png)
                Dim imgPage As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(png.ToArray())
                ' Scales the image back down to points so that one bitmap fills exactly one page.
                imgPage.ScaleToFit(doc.PageSize.Width, doc.PageSize.Height)

                doc.Add(imgPage)
                doc.NewPage()
                g.Dispose()
                im.Dispose()

            Loop While args.HasMorePages

            doc.Close()
            stream.Close()

        End Using
        RaiseEvent EndPrint(Nothing, mArgs)
    End Sub
End Class
