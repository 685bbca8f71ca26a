' Renders student ID card images with GDI+ in three ways: a fixed front layout (IDCard) and a
' fixed back layout (IDCardBack), both of which draw only for template 1, and a configurable front
' (IDCard2) built from a page of items that DrawItem paints one by one. readData loads the
' student's details into module-level fields, and later drawing steps read them, so it must run
' before any drawing. An empty student number fills the same fields with placeholder text instead.
' ReadPic fetches the photo from a separate pictures database, and LoadFeeCard fills the fee table
' that a FeeCard item draws. Each renderer encodes its bitmap to PNG in memory with FindCodecInfo
' and returns an image read back from that stream; any error shows a message box and returns a
' blank 300x300 bitmap.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Drawing.Text


Public Module ID_Image

    ''' <summary>
    ''' Student fields shared across the module. readData, ReadPic or the placeholder branches write
    ''' them, and IDCard, IDCard2 and DrawItem read them. IDCard later reuses im for its mask and
    ''' footer images, so after that call im no longer holds the photo.
    ''' </summary>
    Dim im As Image, uniqueID, nm, sex, dob, pob, cls As String
    ''' <summary>
    ''' Becomes False once a transparency call fails, so later calls in the same session skip
    ''' MakeTransparent.
    ''' </summary>
    Dim bigmemory As Boolean = True
    ''' <summary>
    ''' Validity date printed on the front card: one year after the day the module is first
    ''' initialised. It is public so callers can change it.
    ''' </summary>
    Public Val_date As Date = DateAdd(DateInterval.Year, 1, Date.Today)
    ''' <summary>
    ''' Starting point sizes for the school name (sfs) and the back-side text (afs). The fitting
    ''' loops shrink them, and the reduced values carry over to later calls.
    ''' </summary>
    Dim sfs As Integer = 90, afs As Integer = 60
    ''' <summary>
    ''' Set once a fitting size is found. While a flag is True its fitting loop is skipped and the
    ''' stored size is reused, even if the text changes on a later call.
    ''' </summary>
    Dim found As Boolean = False, found2 As Boolean = False

    ''' <summary>
    ''' Draws the template-1 front on a 1720x1100 white canvas: a faded logo watermark, the overlay,
    ''' the logo and flag, the photo with its mask, the school name, labelled student fields and the
    ''' validity line. For any other IDTemplate value only the white canvas comes back.
    ''' </summary>
    Public Function IDCard(ByVal snum As String) As Image
        Try
            Dim height, width As Integer
            height = 1100
            width = 1720
            Dim out As New Bitmap(width, height)
            Dim graf As Graphics = Graphics.FromImage(out)
            graf.FillRectangle(Brushes.White, 0, 0, width, height)

            Dim rect As Rectangle
            Dim pen As Pen = New Pen(Brushes.Blue, 3)
            Dim sysfont As Font = New Font("Arial Rounded MT Bold", 90)
            Dim regfont As Font = New Font("arial", 36)
            Dim champfont As Font = New Font("Arial Rounded MT Bold", 39)

            rect = New Rectangle(0, 0, 580, 366)
            ' Placeholder branch for previews. pob is not reset here, so it keeps the value from
            ' the previous call.
            If snum = "" Then
                snum = "##S####"
                uniqueID = "123456789"
                nm = "XXXXXX XXXXXX XXXXXX"
                sex = "##male"
                dob = "## XXXXXX XXXX"
                cls = "XXXXXXXXXX"
                im = New Bitmap(300, 300)
            Else
                readData(snum)
            End If

            'draw template
            Select Case IDTemplate
                Case 1
                    ' Alpha 190 white painted over the logo fades it into a watermark behind the
                    ' student fields.
                    Dim bock As New SolidBrush(Color.FromArgb(190, 255, 255, 255))
                    rect = New Rectangle(900, 285, 750, 750)
                    graf.DrawImage(logo, rect)
                    graf.FillRectangle(bock, rect)
                    rect = New Rectangle(0, 0, width, height)
                    ' The overlay image covers the full card and is drawn after the watermark, so
                    ' it sits on top of it.
                    graf.DrawImage(Image.FromFile(IO.Path.Combine(imPath, "back.png")), rect)


                    rect = New Rectangle(6, 4, 143, 135)
                    Dim rotateme As Bitmap = New Bitmap(logo)

                    If bigmemory = True Then
                        Try
                        Catch ex As Exception
                            MsgBox("System do not support transparencies")
                            bigmemory = False
                        End Try
                    End If
                    graf.DrawImage(rotateme, rect)

                    rect = New Rectangle(0, 4, 143, 135)
                    ' The flag keeps a 3:2 ratio at the logo's height. With height 135, width =
                    ' 202.5, which converts to 202, and X = 1720 - 202 - 4 = 1514, so the flag
                    ' sits 4 px from the right edge.
                    rect.Width = rect.Height * 3 / 2
                    rect.X = width - rect.Width - 4
                    graf.DrawImage(nat_flag, rect)

                    ' The photo is 666 px square. The mask drawn next is 690 px at (60,256), which
                    ' overlaps it by about 12 px on each side.
                    rect = New Rectangle(72, 267, 666, 666)
                    If Not im Is Nothing Then graf.DrawImage(im, rect)

                    rect = New Rectangle(60, 256, 690, 690)
                    ' im is overwritten here, so the photo loaded by readData is no longer
                    ' available after this point.
                    im = Image.FromFile(IO.Path.Combine(imPath, "mask.png"))
                    graf.DrawImage(im, rect)

                    'photo mask background
                    rect = New Rectangle(0, height - 70, width, 70)
                    ' The footer strip fills the bottom 70 px. The validity text is drawn later at
                    ' the same height, on top of it.
                    im = Image.FromFile(IO.Path.Combine(imPath, "bj3.gif"))
                    graf.DrawImage(im, rect)

                    Dim scholname As String = UCase(Schoolnames(0))
                    Dim whiteSpace As Integer = 60
                    Dim minFS As Integer = 3

                    'SchoolName

                    Dim stf As New StringFormat
                    stf.Alignment = StringAlignment.Center
                    stf.LineAlignment = StringAlignment.Center

                    ' The area runs from x=155, just right of the logo, and is 1360 px wide, which
                    ' stops before the flag.
                    rect = New Rectangle(155, 10, width - 310 - 50, 143)
                    Dim schfont As Font = New Font("Arial", sfs, FontStyle.Bold, GraphicsUnit.Point)
                    ' Shrinks the font one point at a time until TextFitsWithinBounds accepts it
                    ' or the size reaches minFS (3). For example, starting at 90, a name that
                    ' first fits at 72 leaves sfs = 72 for all later calls.
                    If Not found Then
                        Do
                            schfont = New Font("Arial", sfs, FontStyle.Bold, GraphicsUnit.Point)
                            If TextFitsWithinBounds(graf, scholname, schfont, rect) = True Then
                                found = True
                            Else
                                sfs -= 1
                            End If

                        Loop Until found Or sfs <= minFS
                    End If

                    Dim strWidth As Integer = Convert.ToInt32(graf.MeasureString(scholname, sysfont).Width)

                    'write the school name (UCase(School))
                    graf.DrawString(scholname, schfont, Brushes.Gold, rect, stf)

                    Dim strHeight, strWidth2, currentY, Spacing, i As Integer
                    Spacing = 95
                    currentY = 300
                    ' The name column starts at x=1110 and runs to the right edge, 610 px wide,
                    ' with one row (95 px) of height to start with.
                    rect = New Rectangle(1110, currentY, width - 1110, Spacing)
                    graf.DrawString("Name", regfont, Brushes.Black, 780, currentY)
                    strHeight = CInt(champfont.GetHeight(graf) + 2)

                    Dim LSF As New StringFormat
                    Dim Bsize As New SizeF(rect.Width, rect.Height)
                    ' The two output arguments receive the characters fitted and the lines filled.
                    ' strWidth2 is the line count, and it sets the height of the name box.
                    graf.MeasureString(nm, champfont, Bsize, LSF, strWidth, strWidth2) 'strWidth2 is the number of lines filled
                    rect.Height = strHeight * strWidth2

                    'draw the name
                    graf.DrawString(nm, champfont, Brushes.Black, rect)

                    'draw the number
                    Spacing = CInt(Spacing - (strWidth2 - 1) * strHeight / 5)
                    currentY += (Spacing + (strWidth2 - 1) * strHeight)
                    graf.DrawString("Reg. Num.", regfont, Brushes.Black, 780, currentY)
                    graf.DrawString(snum, champfont, Brushes.Black, 1110, currentY)

                    'draw the sex
                    currentY += Spacing
                    graf.DrawString("Sex", regfont, Brushes.Black, 780, currentY)
                    graf.DrawString(sex, champfont, Brushes.Black, 1110, currentY)

                    currentY += Spacing
                    'draw the dob
                    graf.DrawString("Date of Birth", regfont, Brushes.Black, 780, currentY)
                    graf.DrawString(dob, champfont, Brushes.Black, 1110, currentY)

                    currentY += Spacing
                    'draw the pob
                    graf.DrawString("Place of Birth", regfont, Brushes.Black, 780, currentY)
                    graf.DrawString(pob, champfont, Brushes.Black, 1110, currentY)

                    currentY += Spacing
                    'draw the  class
                    graf.DrawString("Class", regfont, Brushes.Black, 780, currentY)
                    ' Class and the next row's value both come from CurrentClass, with selectors 2
                    ' and 3. The heading of the next row depends on tech.
                    graf.DrawString(CurrentClass(snum, 2), champfont, Brushes.Black, 1110, currentY)

                    currentY += Spacing
                    graf.DrawString(If(tech, "Specialty", "Series"), regfont, Brushes.Black, 780, currentY)
                    graf.DrawString(CurrentClass(snum, 3), champfont, Brushes.Black, 1110, currentY)

                    currentY += Spacing
                    'draw valid until
                    pen = New Pen(Brushes.Blue, 1)
                    ' Drawn at the same y as the footer strip (height - 70), using Val_date
                    ' formatted as month name, day and year.
                    graf.DrawString("Valid until " & Format(Val_date, "MMMM dd, yyyy"), New Font("Consolas", 36), Brushes.Black, 780, height - 70)
                Case 2

                Case 3

            End Select

            Dim ms As New MemoryStream
            Dim eps1 As New EncoderParameters()
            ' The quality parameter is passed to the encoder together with the PNG codec found by
            ' description.
            eps1.Param(0) = New EncoderParameter(Encoder.Quality, CType(100, Int64))
            Dim ici1 As ImageCodecInfo = FindCodecInfo("PNG")

            'Save file
            out.Save(ms, ici1, eps1)
            graf.Dispose()
            out.Dispose()

            ' ms is left open because an image created from a stream keeps reading from that
            ' stream for its lifetime.
            Return Image.FromStream(ms)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ID card Generation Error 1")
            ' Callers get a blank 300x300 image instead of an exception.
            Return New Bitmap(300, 300)
        End Try
    End Function

    ''' <summary>
    ''' The canvas size is the page size times q. For example, IDP.w = 860 and q = 2 give a 1720 px
    ''' wide image. Item geometry and fonts are scaled by the same q in DrawItem.
    ''' </summary>
    Public Function IDCard2(ByVal snum As String, IDP As IDPage, q As Single) As Image
        Try
            Dim height = CInt(IDP.h * q)
            Dim width = CInt(IDP.w * q)

            If snum = "" Then
                snum = "##S####"
                uniqueID = "00000000"
                nm = "XXXXXX XXXXXX XXXXXX"
                sex = "##male"
                dob = "## XXXXXX XXXX"
                cls = "XXXXXXXXXX"
                im = New Bitmap(300, 300)
            Else
                readData(snum)
            End If
            Dim out As New Bitmap(width, height)


            If IDP Is Nothing Then Return out
            Dim graf As Graphics = Graphics.FromImage(out)
            Dim BackC As Color

            graf.Clear(Color.White)
            graf.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            graf.SmoothingMode = SmoothingMode.HighQuality
            graf.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

            BackC = IDP.BackColor
            ' A transparent page colour is replaced with white, so the saved PNG has an opaque
            ' base.
            If BackC = Color.Transparent Then BackC = Color.White
            Dim rect = New Rectangle(0, 0, width, height)
            graf.FillRectangle(New SolidBrush(BackC), rect)

            Dim ItemAR As ArrayList = IDP.IAR, i As Integer
            'draw below background
            For i = 0 To ItemAR.Count - 1
                Dim item As Iitem = ItemAR(i)
                If item.pos < 0 Then DrawItem(graf, item, snum, q)
            Next

            ' The page image is stretched over the whole card.
            If Not IDP.im Is Nothing Then graf.DrawImage(IDP.im, rect)

            Dim pen As Pen = New Pen(New SolidBrush(IDP.BorderColor), IDP.bw)
            ' Width and height are reduced by 1 so the right and bottom border lines fall inside
            ' the bitmap.
            rect = New Rectangle(0, 0, width - 1, height - 1)
            If IDP.bw > 0 Then graf.DrawRectangle(pen, rect)

            'draw above background
            For i = 0 To ItemAR.Count - 1
                Dim item As Iitem = ItemAR(i)
                If item.pos >= 0 Then DrawItem(graf, item, snum, q)
            Next

            Dim ms As New MemoryStream
            Dim eps1 As New EncoderParameters()
            eps1.Param(0) = New EncoderParameter(Encoder.Quality, CType(100, Int64))
            Dim ici1 As ImageCodecInfo = FindCodecInfo("PNG")

            'Save file
            out.Save(ms, ici1, eps1)
            graf.Dispose()
            out.Dispose()

            Return Image.FromStream(ms)

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.Information, "ID card Generation Error 3")
            Return New Bitmap(300, 300)
        End Try
    End Function
    ''' <summary>
    ''' Paints one page item at scale q. Its rectangle, border width, font size and corner radius
    ''' are all multiplied by q before drawing. Data items take their text or picture from the
    ''' module fields that readData filled.
    ''' </summary>
    Public Sub DrawItem(ByVal gcanvas As Graphics, t As Iitem, snum As String, q As Single)
        'draw each item
        Dim pen1 As Pen = New Pen(New SolidBrush(t.linecolor), t.bw * q)
        Dim rect = New Rectangle(t.Rec.X * q, t.Rec.Y * q, t.Rec.Width * q, t.Rec.Height * q)
        Dim font As Font = New Font(t.fnt.FontFamily, t.fnt.Size * q, t.fnt.Style)

        Select Case t.ItemType
            Case "Label"

                gcanvas.FillRectangle(New SolidBrush(t.BackColor), rect)
                If t.bw > 0 Then gcanvas.DrawRectangle(pen1, rect)
                ' CA2SF turns the item's alignment setting into the StringFormat used to place
                ' text inside the box.
                gcanvas.DrawString(t.txt, font, New SolidBrush(t.fcolor), rect, Module1.CA2SF(t.txtalign))

            Case "Shape"
                Select Case t.Drawshape
                    Case Iitem.SType.Rectangle
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), rect)
                        If t.bw > 0 Then gcanvas.DrawRectangle(pen1, rect)

                    Case Iitem.SType.Ellipse
                        gcanvas.FillEllipse(New SolidBrush(t.BackColor), rect)
                        If t.bw > 0 Then gcanvas.DrawEllipse(pen1, rect)

                    Case Iitem.SType.RoundedCorners
                        gcanvas.FillPath(New SolidBrush(t.BackColor), Module1.GetPath(rect, t.BorderRad * q))
                        If t.bw > 0 Then gcanvas.DrawPath(pen1, Module1.GetPath(rect, t.BorderRad * q))

                    ' Line shapes fill their box first, then draw the line along its top edge
                    ' (horizontal) or its left edge (vertical).
                    Case Iitem.SType.HorizontalLine
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), rect)
                        If t.bw > 0 Then gcanvas.DrawLine(pen1, rect.X, rect.Y, rect.X + rect.Width, rect.Y)

                    Case Iitem.SType.VerticalLine
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), rect)
                        If t.bw > 0 Then gcanvas.DrawLine(pen1, rect.X, rect.Y, rect.X, rect.Y + rect.Height)
                End Select

            Case "Image"
                ' The background fill follows the rounded path, and the picture is clipped to the
                ' same radius, so the corners match the border drawn after it.
                gcanvas.FillPath(New SolidBrush(t.BackColor), Module1.GetPath(rect, t.BorderRad * q))
                If Not IsNothing(t.img) Then gcanvas.DrawImage(Module1.RoundImageConers(t.img, rect, t.BorderRad * q), rect)
                If t.bw > 0 Then gcanvas.DrawPath(pen1, Module1.GetPath(rect, t.BorderRad * q))

            Case "DataLabel"

                gcanvas.FillRectangle(New SolidBrush(t.BackColor), rect)
                If t.bw > 0 Then gcanvas.DrawRectangle(pen1, rect)

                Dim constant As String = ""

                ' Picks the text for the selected data field. CurrentClass is called with
                ' selectors 2 to 5 for the different class fields, and the academic year is looked
                ' up by CurrentAcadYear.
                Select Case t.TextData
                    'get appropriate text constants for display
                    Case Iitem.DField.Matricule : constant = snum
                    Case Iitem.DField.UniqueID : constant = uniqueID
                    Case Iitem.DField.StudentName : constant = nm
                    Case Iitem.DField.Sex : constant = sex
                    Case Iitem.DField.DateOfBirth : constant = dob
                    Case Iitem.DField.PlaceOfBirth : constant = pob
                    Case Iitem.DField.Currentclass : constant = CurrentClass(snum, 2)
                    Case Iitem.DField.Specialty : constant = CurrentClass(snum, 5)
                    Case Iitem.DField.SpecialtyAbbr : constant = CurrentClass(snum, 3)
                    Case Iitem.DField.Stream : constant = CurrentClass(snum, 4)
                    Case Iitem.DField.schoolName : constant = UCase(Schoolnames(0))
                    Case Iitem.DField.AcademicYear : constant = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                End Select

                gcanvas.DrawString(constant, font, New SolidBrush(t.fcolor), rect, Module1.CA2SF(t.txtalign))


            Case "DataImage"
                Dim img As Image = Nothing, cd As Barcodes.Code39, r As Barcodes.Code128, ean As Barcodes.EAN13
                Select Case t.ImageData
                    'get appropriate picture data
                    Case Iitem.ImField.Photo : img = New Bitmap(im)
                    Case Iitem.ImField.Logo : img = New Bitmap(logo)
                    Case Iitem.ImField.SignaturePrincipal : img = New Bitmap(psign)
                    ' Matricule and UniqueID share one branch, and only the source string differs.
                    ' Strings of 100 characters or more give no image in the barcode and QR modes.
                    Case Iitem.ImField.Matricule, Iitem.ImField.UniqueID

                        Dim mat As String = snum
                        If t.ImageData = Iitem.ImField.UniqueID Then mat = uniqueID
                        Select Case t.RenderAs
                            Case Iitem.ImageMode.Image
                                ' In plain-image mode the number is written as unscaled Arial 13
                                ' text, and img stays Nothing, so only the background and border
                                ' are added below.
                                gcanvas.DrawString(mat, New Font("arial", 13), Brushes.Black, rect)
                            Case Iitem.ImageMode.Barcode_Code39
                                cd = New Barcodes.Code39
                                If mat.Length < 100 Then img = cd.Generate(mat)
                            Case Iitem.ImageMode.Barcode_Code128
                                r = New Barcodes.Code128
                                If mat.Length < 100 Then img = r.Generate(mat)
                            Case Iitem.ImageMode.Barcode_EAN13
                                ean = New Barcodes.EAN13
                                If mat.Length < 100 Then img = ean.Generate(mat)
                            Case Iitem.ImageMode.QR_Code
                                If mat.Length < 100 Then
                                    Dim qrGenerator As New QRCoder.QRCodeGenerator
                                    Dim qrCodeData As QRCoder.QRCodeData = qrGenerator.CreateQrCode(mat, QRCoder.QRCodeGenerator.ECCLevel.H)
                                    Dim qrCode As New QRCoder.QRCode(qrCodeData)
                                    ' Each QR module is 20 px. White is made transparent so the
                                    ' item's BackColor, filled beforehand, shows between the dark
                                    ' modules.
                                    Dim qrCodeImage As Bitmap = New Bitmap(qrCode.GetGraphic(20))
                                    qrCodeImage.MakeTransparent(Color.White)
                                    img = qrCodeImage
                                End If
                            Case Else
                                ' Any other render mode asks GenerateBarcodeImage for an image at
                                ' the item's scaled size.
                                img = New Bitmap(Image.FromStream(GenerateBarcodeImage(rect.Width, rect.Height, mat)))
                        End Select

                    Case Iitem.ImField.NatColors : img = New Bitmap(nat_flag)
                    Case Iitem.ImField.SchoolStamp : img = New Bitmap(stamp)

                End Select

                ' The background is filled before the image, so transparent barcode or QR areas
                ' show BackColor.
                gcanvas.FillPath(New SolidBrush(t.BackColor), Module1.GetPath(rect, t.BorderRad * q))
                If Not img Is Nothing Then gcanvas.DrawImage(Module1.RoundImageConers(img, rect, t.BorderRad * q), rect)
                If t.bw > 0 Then gcanvas.DrawPath(pen1, Module1.GetPath(rect, t.BorderRad * q))

            Case "FeeCard"
                ' LoadFeeCard fills the item's DataTable, DrawTable renders it into t.img, and
                ' that image is then stretched over the item rectangle.
                Call LoadFeeCard(snum, t.DT)
                t.DrawTable()
                gcanvas.DrawImage(t.img, rect)
                If t.bw > 0 Then gcanvas.DrawPath(pen1, Module1.GetPath(rect, t.BorderRad * q))
        End Select
    End Sub
    ''' <summary>
    ''' Fills the first four columns of the given rows with date, reference, amount and running
    ''' balance. An empty Mat writes placeholder text into every row. Otherwise at most four rows
    ''' are written, and DT must already contain that many rows.
    ''' </summary>
    Public Sub LoadFeeCard(Mat As String, DT As DataTable)
        'loads 4 most recent payments ( starting with latest) and displkay them on card with balance
        Dim i As Integer, j As Integer

        If Mat = "" Then
            For i = 0 To DT.Rows.Count - 1
                For j = 0 To 3
                    Select Case j
                        Case 0 : DT.Rows(i)(j) = "20/01/16"
                        Case 1 : DT.Rows(i)(j) = "xxxxxxx"
                        Case 2 : DT.Rows(i)(j) = "## ###"
                        Case 3 : DT.Rows(i)(j) = "## ###"
                    End Select
                Next
            Next
        Else
            Dim Bal As Decimal = 0, DT2 As DataTable, kk As Integer

            ' Quotes are doubled so the number can sit inside the SQL literal. If the fee lookup
            ' does not parse, the balance starts at 0.
            Decimal.TryParse(Dlookup("fees", "registration", "students_snum='" & Mat.Replace("'", "''") & "' AND acadyears_id=" & CurrentAcadYear, False), Bal)

            DT2 = New DataTable
            ' Payments are grouped per rec_id, so each DT2 row is one receipt with its amounts
            ' summed as pyt.
            LoadDatatable(DT2, "payment", "students_snum='" & Mat.Replace("'", "''") & "' GROUP BY rec_id", "rec_id", "date, ref, SUM(amt) as pyt")
            kk = 0

            For j = 0 To DT2.Rows.Count - 1
                ' Every receipt lowers the balance, including those not shown, so the balance
                ' shown on a row already includes all earlier receipts.
                Bal -= DT2.Rows(j)(2)
                ' Keeps only the last four receipts, in DT2 order. With 6 receipts, j = 2 to 5
                ' pass (6-1-2 = 3 < 4) and fill rows 0 to 3. For example, fees of 100000 and
                ' receipts of 20000 each show balances 40000, 20000, 0 and -20000.
                If DT2.Rows.Count - 1 - j < 4 Then
                    'only four bottom payment rows will be kept but balance is taken into consideration
                    DT.Rows(kk)(0) = Format(DT2.Rows(j)(0), " dd/MM/yy")
                    DT.Rows(kk)(1) = DT2.Rows(j)(1)
                    ' The format groups digits in threes with spaces, so 125000 becomes "125 000".
                    DT.Rows(kk)(2) = Format(DT2.Rows(j)(2), "# ### ##0")
                    DT.Rows(kk)(3) = Format(Bal, "# ### ##0")
                    kk += 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the template-1 back on a 1720x1100 canvas: an overlay, a barcode of snum, the number
    ''' in large text, a fitted return notice, the principal's signature with the stamp, and the
    ''' principal's name and title. Other templates return a white card.
    ''' </summary>
    Public Function IDCardBack(ByVal snum As String) As Image
        Try
            Dim height, width As Integer
            height = 1100
            width = 1720
            Dim out As New Bitmap(width, height)
            Dim graf As Graphics = Graphics.FromImage(out)
            graf.FillRectangle(Brushes.White, 0, 0, width, height)

            Dim rect As Rectangle
            Dim pen As Pen = New Pen(Brushes.Blue, 3)
            Dim sysfont As Font = New Font("Arial Rounded MT Bold", 90)
            Dim regfont As Font = New Font("arial", 36)
            Dim champfont As Font = New Font("Arial Rounded MT Bold", 39)

            rect = New Rectangle(0, 0, 580, 366)
            Dim path As String
            path = Application.StartupPath & "\theme"

            rect = New Rectangle(0, 0, width, height)

            Select Case IDTemplate
                Case 1

                    im = Image.FromFile(IO.Path.Combine(Application.StartupPath, "theme", "trans.png"))
                    graf.DrawImage(im, rect)


                    'Barcode
                    Dim barcode As Image = Image.FromStream(GenerateBarcodeImage(370, 100, snum))
                    rect = New Rectangle(80, 20, width - 160, 200)
                    graf.DrawImage(barcode, rect)

                    'Matricule
                    champfont = New Font("Arial Rounded MT Bold", 70)
                    Dim number As String = snum, width1 As Integer
                    width1 = Convert.ToInt32(graf.MeasureString(number, champfont).Width)
                    ' Centres the number horizontally: x = (1720 - text width) / 2. It sits 100 px
                    ' plus one line height above the bottom edge.
                    graf.DrawString(number, champfont, Brushes.DarkGreen, (width - width1) / 2, height - 100 - champfont.GetHeight(graf))

                    Dim whiteSpace As Integer = 115
                    Dim ht As Integer = 270

                    rect = New Rectangle(100, ht, width - 200, 300)
                    Dim schooln As String, fnt2 As Font, l2 As StringFormat
                    l2 = New StringFormat()
                    l2.LineAlignment = StringAlignment.Center
                    l2.Alignment = StringAlignment.Center

                    ' The notice joins SchData(1), Schoolnames(0) and SchData(7) with line breaks,
                    ' and is then fitted into a 1520x300 box.
                    schooln = "The Student whose photograph appears overleaf is a student of " _
                        & SchData(1) & "." & vbCrLf & "This card is property of " & Schoolnames(0) & ". If found return to:" & vbCrLf _
                        & Schoolnames(0) & vbCrLf & SchData(7)

                    Dim minFS As Integer = 16
                    Dim whiteSpace2 As Integer = 3
                    fnt2 = New Font("Arial", afs, FontStyle.Regular, GraphicsUnit.Point)
                    ' Same shrink-to-fit loop as the front. The lower limit here is whiteSpace2
                    ' (3), and found2 keeps the result for later calls.
                    If Not found2 Then
                        Do
                            fnt2 = New Font("Arial", afs, FontStyle.Regular, GraphicsUnit.Point)
                            If TextFitsWithinBounds(graf, schooln, fnt2, rect) = True Then
                                found2 = True
                            Else
                                afs -= 1
                            End If

                        Loop Until found2 Or afs <= whiteSpace2
                    End If
                    graf.DrawString(schooln, fnt2, Brushes.Black, rect, l2)

                    rect = New Rectangle(1110, ht, width - 1110, whiteSpace)

                    'draw the principal's signature

                    rect = New Rectangle(400, 580, 550, 220)

                    ' Works on a copy, so making white transparent does not change the shared
                    ' psign image.
                    Dim rotimg As Bitmap = New Bitmap(psign)

                    If bigmemory = True Then
                        Try
                            rotimg.MakeTransparent(Color.White)
                        Catch ex As Exception
                            MsgBox("System memory too small to enable transparencies")
                            bigmemory = False
                        End Try
                    End If

                    champfont = New Font("Arial", 20)
                    ' Keeps the signature's aspect ratio at 220 px height. For example, a 600x300
                    ' signature becomes 440 px wide.
                    rect.Width = (rotimg.Width * rect.Height) / rotimg.Height
                    ' Shifts the signature right by half the difference between the principal
                    ' name's width and the signature's width. A narrower signature moves right,
                    ' and a wider one moves left.
                    rect.X += (Convert.ToInt32(graf.MeasureString(principal, champfont).Width) - rect.Width) / 2
                    graf.DrawImage(rotimg, rect)

                    ' The stamp is a 280 px square placed just right of the signature area and
                    ' copied the same way before transparency.
                    rect = New Rectangle(953, 580, 280, 280)
                    rotimg = New Bitmap(stamp)
                    If bigmemory = True Then
                        Try
                            rotimg.MakeTransparent(Color.White)
                        Catch ex As Exception
                            MsgBox("System memory too small to enable transparencies")
                            bigmemory = False
                        End Try
                    End If
                    graf.DrawImage(rotimg, rect)


                    Dim title As String = principal, title3 As String = "(PRINCIPAL)"
                    graf.DrawString(title, champfont, Brushes.Black, 450, 800)
                    ' "(PRINCIPAL)" is centred under the name: x = 450 + (name width - title
                    ' width) / 2, on the line at y = 830.
                    graf.DrawString(title3, champfont, Brushes.Black, 450 + (Convert.ToInt32(graf.MeasureString(title, champfont).Width) - Convert.ToInt32(graf.MeasureString(title3, champfont).Width)) / 2, 830)

                Case 2

                Case 3

            End Select

            Dim ms As New MemoryStream
            Dim eps1 As New EncoderParameters()
            eps1.Param(0) = New EncoderParameter(Encoder.Quality, CType(100, Int64))
            Dim ici1 As ImageCodecInfo = FindCodecInfo("PNG")

            'Save file
            out.Save(ms, ici1, eps1)
            graf.Dispose()
            out.Dispose()



            Return Image.FromStream(ms)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ID card Generation Error 2")
            Return New Bitmap(300, 300)
        End Try
    End Function

    ''' <summary>
    ''' Loads one student's details and photo into the module fields using a parameterised query.
    ''' The gender column is chosen by the lng suffix. If no row matches, every field keeps its
    ''' previous value.
    ''' </summary>
    Sub readData(ByVal sid As String)
        Using LN As New TalneVel
            Try
                LN.SQL = "SELECT UID, snum, sname, gender_" & lng & " as sex, dob, pob, doe, photo, active FROM gender INNER JOIN students ON gender.id = students.gender_id " _
                    & " WHERE students.snum = @snum;"
                LN.InitializeCommand()
                Dim snumParam = LN.Command.CreateParameter()
                snumParam.ParameterName = "@snum"
                snumParam.Value = If(sid, "")
                LN.Command.Parameters.Add(snumParam)
                LN.OpenConnection()
                LN.DataReader = LN.Command.ExecuteReader()

                If LN.DataReader.HasRows Then
                    LN.DataReader.Read()
                    uniqueID = LN.DataReader("UID").ToString
                    nm = LN.DataReader("sname").ToString
                    sex = LN.DataReader("sex").ToString
                    ' The date of birth is formatted as day, full month name and year, the same
                    ' form the placeholder mimics.
                    dob = Format(LN.DataReader("dob"), "dd MMMM yyyy")
                    pob = LN.DataReader("pob").ToString
                    Try
                        ' With Pics_in_schoolDB the main database photo is used first and the
                        ' pictures database is the fallback; otherwise the order is reversed, and
                        ' the main database is tried when the pictures database has no row.
                        If Pics_in_schoolDB Then
                            Dim ph As Byte() = TryCast(LN.DataReader("photo"), Byte())

                            If ph IsNot Nothing Then
                                im = Image.FromStream(New MemoryStream(ph))
                            Else
                                ' A blank image is set first, so it stays if the pictures database
                                ' has no row for this student.
                                im = New Bitmap(100, 100)
                                ReadPic(sid)
                            End If
                        Else
                            ' im is cleared so that, after ReadPic, Nothing means the pictures
                            ' database gave no row (or failed). Only then is the main database
                            ' photo tried.
                            im = Nothing
                            ReadPic(sid)
                            If im Is Nothing Then
                                Dim ph As Byte() = TryCast(LN.DataReader("photo"), Byte())

                                If ph IsNot Nothing Then
                                    im = Image.FromStream(New MemoryStream(ph))
                                Else
                                    im = New Bitmap(100, 100)
                                End If
                            End If
                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Read Image Error")

                    End Try
                End If
                LN.DataReader.Close()
                LN.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Read Student Information Error")

            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Reads a photo from the pictures database, whose name is the main database name plus
    ''' "_pictures". im is changed only when a row is found. A row with no byte array gives a blank
    ''' 100x100 image.
    ''' </summary>
    Public Sub ReadPic(ByVal SID2 As String)
        Dim Pic_DBase As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
        Using LN As New TalneVel(Pic_DBase)
            Try

                LN.SQL = "SELECT snum, photo FROM students  WHERE snum = @snum;"
                LN.InitializeCommand()
                Dim snumParam = LN.Command.CreateParameter()
                snumParam.ParameterName = "@snum"
                snumParam.Value = If(SID2, "")
                LN.Command.Parameters.Add(snumParam)
                LN.OpenConnection()
                LN.DataReader = LN.Command.ExecuteReader()

                If LN.DataReader.HasRows Then
                    LN.DataReader.Read()
                    Dim ph As Byte() = TryCast(LN.DataReader("photo"), Byte())

                    If ph IsNot Nothing Then
                        im = Image.FromStream(New MemoryStream(ph))
                    Else
                        im = New Bitmap(100, 100)
                    End If

                End If
                LN.DataReader.Close()
                LN.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Read Student Picture Error")
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Returns the first installed encoder whose FormatDescription exactly equals the argument (a
    ''' case-sensitive comparison), or Nothing if none matches.
    ''' </summary>
    Public Function FindCodecInfo(ByVal codec As String) As ImageCodecInfo
        Dim codecs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        Dim ici As ImageCodecInfo

        For Each ici In codecs
            'checks to see if the FormatDescription matches the parameter
            If ici.FormatDescription.Equals(codec) Then Return ici
        Next
        Return Nothing
    End Function
End Module
