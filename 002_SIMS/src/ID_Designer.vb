' Provides an interactive editor for a two-sided ID card template. Page settings and item rows for
' TemplateID are read from the database into drawable items, painted onto pictureBox3, and edited
' with mouse drags, arrow-key nudges, the tree view and dropped item-type text. Each side keeps
' its own item list in FrontSide.IAR or BackSide.IAR, and AR is a copy of the active side's list.
' Because of this, switching sides, saving and importing must all move lists between AR and the
' pages. Mouse handling shares si, itemSelected, _MT, moving and the start positions across
' MouseDown, MouseMove and MouseUp, so a drag depends on those events firing in that order. Saving
' rewrites both sides in one transaction, and import/export moves a template through a line-based
' text format.
Imports System.Drawing.Design
Imports System.Drawing.Imaging
Imports System.IO
Imports QRCoder
Imports System.Text
#Region "IDCard Designer"
Public Partial Class ID_Designer
    ''' <summary>
    ''' Working list of the active side's items in draw order. Later entries paint on top and are
    ''' hit-tested first. It is replaced by a clone of a page's IAR when the side changes, and
    ''' copied back into the page before a switch or save.
    ''' </summary>
    Public AR As ArrayList = New ArrayList()
    ''' <summary>
    ''' Template key used by every load, delete and insert. Both sides share it and are told apart
    ''' by their side value, 1 for front and 2 for back.
    ''' </summary>
    Public TemplateID As Integer = 3

#Region "Form load"
    ''' <summary>
    ''' Both option panels are placed in panel6 and fill it. Only the shape panel starts visible
    ''' because nothing is selected yet, and ShowOptions/HideOptions flip between the two.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Try
            panel6.Controls.Add(optionPanel)
            panel6.Controls.Add(shapePanel)
            optionPanel.Dock = DockStyle.Fill
            shapePanel.Dock = DockStyle.Fill
            optionPanel.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds both sides for TemplateID and shows the front. LoadID is called for side 2 before
    ''' side 1 because each call clears and refills AR. Loading the front last leaves AR holding the
    ''' front items, which matches IDReport being set to FrontSide afterwards.
    ''' </summary>
    Public Sub ID_DesignerLoad(sender As Object, e As EventArgs)
        propertyname.Text = ""
        Try
            _df = Me
            Me.BackColor = DBmodule.clor
            ' A 680 by 432 page gives IDReport an ID, side and name during loading, since LoadID
            ' and ShowTree read them; it is replaced by FrontSide at the end.
            IDReport = New IDPage(680, 432)
            IDReport.ID = TemplateID
            FrontSide.ID = TemplateID
            FrontSide.nm = "Front Side"
            BackSide.nm = "Back Side"
            BackSide.ID = TemplateID
            IDReport.side = 1
            FrontSide.side = 1
            BackSide.side = 2
            IDReport.nm = "Front Side"
            FrontSide = LoadIDPage(FrontSide)
            BackSide = LoadIDPage(BackSide)
            LoadID(IDReport.ID, 2)
            LoadID(IDReport.ID, 1)
            IDReport = FrontSide
            ' Sizes the canvas from the page now held in IDReport.
            ChangeSize()
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds AR from one side's iditem rows in ascending pos order, so items with negative pos
    ''' load first and end up beneath the others. Each row picks a concrete item class from its
    ''' itemtype text, then the shared properties are read from the same row. The columns mirror
    ''' what SaveItem writes: colors as ARGB integers, the rectangle as RectangleConverter text, and
    ''' the image as PNG bytes. Afterwards the side's page is reloaded, given a shallow copy of AR,
    ''' and the tree is rebuilt.
    ''' </summary>
    Private Sub LoadID(id As Integer, side As Integer)
        Dim r As Rectangle
        AR.Clear()
        Using _db As New TalneVel
            Try
                _db.SQL = "SELECT * FROM iditem WHERE temp_id=" & id & " AND side=" & side & " ORDER BY pos"
                Dim ob As Object = Nothing
                _db.InitializeCommand()
                _db.OpenConnection()
                _db.DataReader = _db.Command.ExecuteReader
                If _db.DataReader.HasRows = True Then
                    Dim itemtype As String
                    While _db.DataReader.Read
                        Dim rc As New RectangleConverter
                        ' The rec text has the form RectangleConverter.ConvertToString produced in
                        ' SaveItem, so parsing it restores the same X, Y, width and height.
                        r = CType(rc.ConvertFromString(_db.DataReader("rec").ToString()), Rectangle)
                        itemtype = _db.DataReader("itemtype").ToString()
                        Select Case itemtype
                            Case "Label"
                                ob = New SIMS.LabelItem(r)
                                ' NewItem's result, computed from the type and the items already
                                ' in AR, becomes the name shown in the tree and used for name
                                ' lookups. The nm column is not read here.
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                            Case "Shape"
                                ob = New SIMS.shapeItem(r)
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                            Case "Image"
                                ob = New SIMS.ImageItem(r)
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                            Case "DataLabel"
                                ob = New SIMS.DataLabel(r)
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                            Case "DataImage"
                                ob = New SIMS.DataImage(r)
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                            Case "FeeCard"
                                ob = New SIMS.FeeTable(r)
                                ob.nm = NewItem(itemtype, AR)
                                ob.itemtype = itemtype
                        End Select
                        ob.txt = _db.DataReader("txt").ToString()
                        ob.txtalign = CType(_db.DataReader("textalign"), ContentAlignment)
                        ob.fnt = stringToFont(_db.DataReader("fnt").ToString())
                        ' SaveItem stores colors as the text of ToArgb, so FromArgb on the integer
                        ' restores the color including its alpha.
                        ob.fcolor = Color.FromArgb(CInt(_db.DataReader("fcolor")))
                        ob.bw = _db.DataReader("bw")
                        ob.bcolor = Color.FromArgb(CInt(_db.DataReader("bcolor")))
                        ob.linecolor = Color.FromArgb(CInt(_db.DataReader("linecolor")))
                        ob.BorderRad = _db.DataReader("BorderRad")
                        ob.pos = _db.DataReader("pos")
                        ' TryCast yields Nothing when the column does not hold a byte array, so an
                        ' image is only built when real bytes are present. A decode failure is
                        ' swallowed and the item simply keeps no image.
                        Try
                            Dim imageBytes() As Byte = TryCast(_db.DataReader("img"), Byte())
                            If imageBytes IsNot Nothing Then
                                ob.img = Image.FromStream(New MemoryStream(imageBytes))
                            End If
                        Catch ex As Exception

                        End Try
                        ' The enum columns hold the integers SaveItem wrote with CInt, so each
                        ' cast restores the same member.
                        ob.ImageData = CType(_db.DataReader("imagedata"), Iitem.ImField)
                        ob.TextData = CType(_db.DataReader("textdata"), Iitem.DField)
                        ob.drawshape = CType(_db.DataReader("drawshape"), Iitem.SType)
                        ob.renderas = CType(_db.DataReader("rendermode"), Iitem.ImageMode)
                        AR.Add(ob)
                    End While
                End If
                _db.DataReader.Close()
                _db.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
        ' The page for the side just read is reloaded and given a clone of AR. ArrayList.Clone is
        ' shallow, so the page list and AR share the same item objects until AR is replaced.
        If side = 1 Then
            FrontSide = LoadIDPage(FrontSide)
            FrontSide.IAR = AR.Clone
        Else
            BackSide = LoadIDPage(BackSide)
            BackSide.IAR = AR.Clone
        End If
        ShowTree()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with the active page as its root and one child per AR item, in list order.
    ''' Tags tell the click handler what was picked: 0 marks the page root and 1 marks an item,
    ''' whose node text is then matched against item names.
    ''' </summary>
    Sub ShowTree()
        treeView1.Nodes.Clear()
        treeView1.Nodes.Add(IDReport.nm)
        treeView1.Nodes(0).Tag = 0
        Dim ob As Object
        For i = 0 To AR.Count - 1
            ob = AR(i)
            treeView1.Nodes(0).Nodes.Add(ob.nm)
            treeView1.Nodes(0).Nodes(i).Tag = 1
        Next
        treeView1.ExpandAll()
    End Sub

    ''' <summary>
    ''' Only requests a repaint of pictureBox3. Its Paint handler calls the Graphics overload below,
    ''' so all drawing happens there.
    ''' </summary>
    Public Sub Redraw()
        pictureBox3.Invalidate()
    End Sub
#End Region

#Region "Redraw"
    ''' <summary>
    ''' Paints the active side in three layers: first items with negative pos, then the page
    ''' background image and border, then items with pos zero or above in list order. A transparent
    ''' page color is painted white. op, L and T keep the canvas at full scale from the top-left
    ''' corner; with op at 1 the rectangle equals the picture box size.
    ''' </summary>
    Public Sub Redraw(ByVal gCanvas As Graphics)
        Dim op As Single = 1
        Const L As Integer = 0
        Const T As Integer = 0
        Try
            Dim rc As New Rectangle(L, T, pictureBox3.Width * op, pictureBox3.Height * op)
            Dim brs As Color = IDReport.BackColor
            If brs = Color.Transparent Then brs = Color.White

            gCanvas.FillRectangle(New SolidBrush(brs), rc)
            For i = 0 To AR.Count - 1
                Dim ob As Iitem = AR(i)
                ' Negative pos puts an item behind the page image, which is drawn next over the
                ' whole canvas.
                If ob.pos < 0 Then DrawShape(gCanvas, ob)
            Next
            If Not IDReport.im Is Nothing Then gCanvas.DrawImage(IDReport.im, rc)
            Dim pnb As New Pen(New SolidBrush(IDReport.BorderColor), IDReport.bw)
            ' The pen is built even when bw is 0, but the border is only drawn for a positive
            ' width.
            If IDReport.bw > 0 Then gCanvas.DrawRectangle(pnb, rc)
            For i = 0 To AR.Count - 1
                Dim ob As Iitem = AR(i)
                If ob.pos >= 0 Then DrawShape(gCanvas, ob)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Draws one item. When the item is selected, its selection decorations are drawn first: a
    ''' hatched frame, guide lines across the canvas and three resize handles. Each itemtype has its
    ''' own drawing branch; DataLabel and DataImage draw fixed example values, except for school
    ''' name, academic year and shared images.
    ''' </summary>
    Public Sub DrawShape(ByVal gcanvas As Graphics, ByVal t As Iitem)
        Dim op As Single = 1
        If (t.selected = True) Then
            ' ofs pushes the decorations outside a thick border. For bw 5, Ceiling(2.5) is 3 and
            ' ofs is 2; for bw 1 it is 0. The next check forces 0 when bw is below 1.
            Dim ofs As Integer = CInt(System.Math.Ceiling(t.bw / 2) - 1)
            If t.bw < 1 Then ofs = 0
            Dim myHatchBrush2 As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard, Color.LightSkyBlue, Color.White)
            Dim pn2 As New Pen(myHatchBrush2, 8 * op)
            ' The frame sits 5 px plus ofs outside each edge. A 100 by 40 item at 10,10 with bw 0
            ' gets a frame at 5,5 sized 110 by 50.
            Dim rc As New Rectangle(t.Rec.X - (5 * op) - ofs, t.Rec.Y - (5 * op) - ofs, t.Rec.Width + (10 * op) + (2 * ofs), t.Rec.Height + (10 * op) + (2 * ofs))
            gcanvas.DrawRectangle(pn2, rc)

            ' Four 1 px guide lines extend each edge of the item out to 5000 px, so other items
            ' can be aligned against them.
            Dim pn3 As New Pen(Brushes.LightSkyBlue, 1)
            gcanvas.DrawLine(pn3, 0, t.Rec.Y - ofs, 5000, t.Rec.Y - ofs)
            gcanvas.DrawLine(pn3, 0, t.Rec.Y + t.Rec.Height + ofs, 5000, t.Rec.Y + t.Rec.Height + ofs)
            gcanvas.DrawLine(pn3, t.Rec.X - ofs, 0, t.Rec.X - ofs, 5000)
            gcanvas.DrawLine(pn3, t.Rec.X + t.Rec.Width + ofs, 0, t.Rec.X + t.Rec.Width + ofs, 5000)

            Dim sb_w, sb_h, rec_x, rec_y As Integer

            ' Handle bars are 30 px shorter than their edge but never under 10 px. A width of 100
            ' gives a 70 px bar starting at X+15; a width of 30 gives a 10 px bar at X+10. The
            ' mouse handlers repeat this arithmetic, without ofs, to build their hit areas.
            If t.Rec.Width - (30 * op) < 10 * op Then
                sb_w = 10 * op
            Else
                sb_w = t.Rec.Width - (30 * op)
            End If
            If t.Rec.Height - (30 * op) < (10 * op) Then
                sb_h = 10 * op
            Else
                sb_h = t.Rec.Height - (30 * op)
            End If
            rec_x = t.Rec.X + ((t.Rec.Width - sb_w) / 2)
            rec_y = t.Rec.Y + ((t.Rec.Height - sb_h) / 2)

            Dim pn As New Pen(Color.SlateBlue, 1)
            Dim br As New SolidBrush(Color.FromArgb(215, Color.SlateBlue))
            ' Three handles are drawn: a bar below the lower edge, a bar beside the right edge,
            ' and a 10 by 10 square overlapping the bottom-right corner by 1 px. MouseDown tests
            ' the same three areas.
            rc = New Rectangle(rec_x, t.Rec.Y + t.Rec.Height + ofs, sb_w, 10 * op)
            gcanvas.FillPath(br, GetPath(rc, 5 * op))
            rc = New Rectangle(t.Rec.X + t.Rec.Width + ofs, rec_y, 10 * op, sb_h)
            gcanvas.FillPath(br, GetPath(rc, 5 * op))
            rc = New Rectangle(t.Rec.X + t.Rec.Width - 1 + ofs, t.Rec.Y + t.Rec.Height - 1 + ofs, 10 * op, 10 * op)
            gcanvas.FillPath(br, GetPath(rc, 5 * op))
            gcanvas.DrawPath(pn, GetPath(rc, 5 * op))
        End If
        ' Outline pen in the item's line color and border width, shared by every case below.
        Dim pnb As New Pen(New SolidBrush(t.linecolor), t.bw)

        Select Case t.itemtype
            Case "Label"
                gcanvas.FillRectangle(New SolidBrush(t.BackColor), t.Rec)
                If t.bw > 0 Then gcanvas.DrawRectangle(pnb, t.Rec)
                gcanvas.DrawString(t.txt, t.fnt, New SolidBrush(t.fcolor), CType(t.Rec, RectangleF), CA2SF(t.txtalign))
            Case "Shape"
                Select Case t.Drawshape
                    Case Iitem.SType.Rectangle
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), t.Rec)
                        If t.bw > 0 Then gcanvas.DrawRectangle(pnb, t.Rec)
                    Case Iitem.SType.Ellipse
                        gcanvas.FillEllipse(New SolidBrush(t.BackColor), t.Rec)
                        If t.bw > 0 Then gcanvas.DrawEllipse(pnb, CType(t.Rec, Rectangle))
                    Case Iitem.SType.RoundedCorners
                        ' BorderRad is the corner radius for both the fill path and the outline
                        ' path.
                        gcanvas.FillPath(New SolidBrush(t.BackColor), GetPath(t.Rec, t.BorderRad))
                        If t.bw > 0 Then gcanvas.DrawPath(pnb, GetPath(t.Rec, t.BorderRad))
                    Case Iitem.SType.HorizontalLine
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), t.Rec)
                        ' Line shapes still fill their whole rectangle with the back color. The
                        ' line itself runs along the top edge here, and along the left edge in the
                        ' vertical case.
                        If t.bw > 0 Then gcanvas.DrawLine(pnb, t.Rec.X, t.Rec.Y, t.Rec.X + t.Rec.Width, t.Rec.Y)
                    Case Iitem.SType.VerticalLine
                        gcanvas.FillRectangle(New SolidBrush(t.BackColor), t.Rec)
                        If t.bw > 0 Then gcanvas.DrawLine(pnb, t.Rec.X, t.Rec.Y, t.Rec.X, t.Rec.Y + t.Rec.Height)
                End Select
            Case "Image"
                ' The stored image is clipped to the item's corner radius before being stretched
                ' into Rec.
                gcanvas.DrawImage(RoundImageConers(t.img, t.Rec, t.BorderRad), t.Rec)
                If t.bw > 0 Then gcanvas.DrawPath(pnb, GetPath(t.Rec, t.BorderRad))
            Case "DataLabel"
                gcanvas.FillRectangle(New SolidBrush(t.BackColor), t.Rec)
                If t.bw > 0 Then gcanvas.DrawRectangle(pnb, t.Rec)
                ' Most student fields draw fixed example text. Only the school name and academic
                ' year come from live values: the first Schoolnames entry in upper case, and the
                ' academic_year looked up for CurrentAcadYear.
                Dim d_txt As String = ""
                Select Case t.TextData
                    Case Iitem.DField.Matricule
                        d_txt = "##S####"
                    Case Iitem.DField.UniqueID
                        d_txt = "000000000"
                    Case Iitem.DField.StudentName
                        d_txt = "MARY J. HAVENS"
                    Case Iitem.DField.Sex
                        d_txt = "##male"
                    Case Iitem.DField.DateOfBirth
                        d_txt = "## JANUARY 2010"
                    Case Iitem.DField.PlaceOfBirth
                        d_txt = "BETHELHEM"
                    Case Iitem.DField.Currentclass
                        d_txt = "FORM 1"
                    Case Iitem.DField.Specialty
                        d_txt = "Science"
                    Case Iitem.DField.SpecialtyAbbr
                        d_txt = "S"
                    Case Iitem.DField.Stream
                        d_txt = "A"
                    Case Iitem.DField.schoolName
                        d_txt = UCase(Schoolnames(0))
                    Case Iitem.DField.AcademicYear
                        d_txt = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                End Select
                gcanvas.DrawString(d_txt, t.fnt, New SolidBrush(t.fcolor), CType(t.Rec, RectangleF), CA2SF(t.txtalign))
            Case "DataImage"
                gcanvas.FillPath((New SolidBrush(t.BackColor)), GetPath(t.Rec, t.BorderRad))
                ' m_dat and id_dat2 are the fixed example codes for the matricule and unique ID
                ' encodings. m_img stays Nothing when a case produces no picture, and then nothing
                ' is drawn or disposed.
                Dim m_img As Image = Nothing, m_dat As String = "##S####", id_dat2 As String = "000000000"
                Select Case t.ImageData
                    Case Iitem.ImField.Photo
                        m_img = New Bitmap(Path.Combine("theme", "4", "um.png"))  ' the shipped placeholder; libgdiplus reads no "\" paths
                    Case Iitem.ImField.Logo
                        ' New Bitmap copies the shared logo, signature, flag and stamp images, so
                        ' disposing m_img after drawing leaves the originals usable.
                        m_img = New Bitmap(logo)
                    Case Iitem.ImField.SignaturePrincipal
                        m_img = New Bitmap(psign)
                    ' Both code fields share one renderer. renderas picks plain text, one of three
                    ' barcode types, a QR code, or, for any other mode,
                    ' MyFonts.GenerateBarcodeImage sized to the item.
                    Case Iitem.ImField.Matricule, Iitem.ImField.UniqueID
                        Dim qr_data = m_dat
                        If t.ImageData = Iitem.ImField.UniqueID Then qr_data = id_dat2
                        Select Case t.renderas
                            Case Iitem.ImageMode.Image
                                ' Image mode writes the value as 13 pt Arial text and leaves m_img
                                ' empty.
                                gcanvas.DrawString(qr_data, New Font("arial", 13), Brushes.Black, CType(t.Rec, RectangleF))
                            Case Iitem.ImageMode.Barcode_Code39
                                Dim b39 As New Barcodes.Code39
                                If m_dat.Length < 100 Then m_img = b39.Generate(qr_data)
                            Case Iitem.ImageMode.Barcode_Code128
                                Dim b128 As New Barcodes.Code128
                                ' Values of 100 characters or more are not encoded, and the item
                                ' then shows no code.
                                If qr_data.Length < 100 Then m_img = b128.Generate(qr_data)
                            Case Iitem.ImageMode.Barcode_EAN13
                                Dim b13 As New Barcodes.EAN13
                                If qr_data.Length < 100 Then m_img = b13.Generate(qr_data)
                            Case Iitem.ImageMode.QR_Code
                                If m_dat.Length < 100 Then
                                    Dim QRGenerator As New QRCoder.QRCodeGenerator
                                    ' ECC level H is the highest QR error-correction level.
                                    ' GetGraphic(20) renders 20 px per module, and white is made
                                    ' transparent so the item's back color shows between the
                                    ' modules.
                                    Dim QRData As QRCodeData = QRGenerator.CreateQrCode(qr_data, QRCodeGenerator.ECCLevel.H)
                                    ' ---------- Student ID info ---------------- 
                                    Dim qrcode As New QRCode(QRData)
                                    Dim bm As New Bitmap(qrcode.GetGraphic(20))
                                    bm.MakeTransparent(Color.White)
                                    m_img = bm
                                End If
                            Case Else
                                ' The returned stream is decoded and copied into a Bitmap at the
                                ' item's width and height.
                                Dim ms As Stream = MyFonts.GenerateBarcodeImage(t.Rec.Width, t.Rec.Height, qr_data)
                                Dim picbit As Bitmap = New Bitmap(Image.FromStream(ms))
                                m_img = picbit
                        End Select
                    Case Iitem.ImField.NatColors
                        m_img = New Bitmap(nat_flag)
                    Case Iitem.ImField.SchoolStamp
                        m_img = New Bitmap(stamp)
                End Select
                ' Each paint builds a fresh picture, so it is clipped to BorderRad, stretched into
                ' Rec and then disposed.
                If Not m_img Is Nothing Then gcanvas.DrawImage(RoundImageConers(m_img, t.Rec, t.BorderRad), t.Rec)
                If Not m_img Is Nothing Then m_img.Dispose()
                If t.bw > 0 Then gcanvas.DrawPath((pnb), GetPath(t.Rec, t.BorderRad))
            Case "FeeCard"
                ' FeeCard items render their table into t.img first; that image is then stretched
                ' into the rectangle.
                t.DrawTable()
                gcanvas.DrawImage(t.img, t.Rec)
                If t.bw > 0 Then gcanvas.DrawPath((pnb), GetPath(t.Rec, t.BorderRad))
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Matches the canvas to the page size and makes panel4 128 px larger in each direction. A 680
    ''' by 432 page gives an 808 by 560 panel.
    ''' </summary>
    Sub ChangeSize()
        pictureBox3.Size = New Size(IDReport.w, IDReport.h)
        panel4.Size = New Size(pictureBox3.Width + 28 + 100, pictureBox3.Height + 28 + 100)
    End Sub
#Region "Mouse events"
    ''' <summary>
    ''' Values for _MT, naming which resize handle a drag started on. NOTHING_CODE means no resize,
    ''' though a move can still run through the moving flag.
    ''' </summary>
    Const NOTHING_CODE As Integer = 0
    Const RESIZE_BAR_TOP As Integer = 1
    Const RESIZE_BAR_RIGHT As Integer = 2
    Const RESIZE_BAR_BOTTOM_RIGHT As Integer = 3

    ''' <summary>
    ''' The selected item. It starts as an empty Iitem so its name and flag can be read before
    ''' anything is picked. The mouse, key, tree and drop handlers all reassign it.
    ''' </summary>
    Dim si As Iitem = New Iitem
    ' True if you started moving or resizing a detail 
    Dim itemSelected As Boolean = False
    ''' <summary>
    ''' Both panels are placed in panel6 by the constructor. The option panel shows while an item is
    ''' selected, and the shape panel shows otherwise.
    ''' </summary>
    Private optionPanel As DragOptions = New DragOptions()
    Private shapePanel As DragShapes = New DragShapes()

    ''' <summary>
    ''' Arrow keys nudge the selected item by x_nudge pixels, then refresh its properties and the
    ''' canvas. They return True even with nothing selected, so arrows never reach the focused child
    ''' controls. Ctrl+S saves through Button1Click: Keys.S combined with Keys.Control formats as
    ''' "S, Control", which is the text compared.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim x_nudge As Single = 1
        If keyData = Keys.Up Then
            If si.selected = True Then
                si.Rec.Y = si.Rec.Y - (1 * x_nudge)
                ShowProperties(si)
                Redraw()
            End If
            Return True
        End If
        If keyData = Keys.Down Then
            If si.selected = True Then
                si.Rec.Y = si.Rec.Y + (1 * x_nudge)
                ShowProperties(si)
                Redraw()
            End If
            Return True
        End If
        If keyData = Keys.Left Then
            If si.selected = True Then
                si.Rec.X = si.Rec.X - (1 * x_nudge)
                ShowProperties(si)
                Redraw()
            End If
            Return True
        End If
        If keyData = Keys.Right Then
            If si.selected = True Then
                si.Rec.X = si.Rec.X + (1 * x_nudge)
                ShowProperties(si)
                Redraw()
            End If
            Return True
        End If
        If keyData.ToString() = "S, Control" Then
            Button1Click(Nothing, Nothing)
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Selects the topmost item under the click, or the page when nothing is hit. Every selection
    ''' flag is cleared first, then AR is walked from its end because later items are drawn on top.
    ''' For the item already selected, the hit box grows 10 px right and down, so clicks on its
    ''' bottom and right handles keep it selected.
    ''' </summary>
    Public Sub PictureBox3MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim xReport As Single = 1
        Dim xX As Integer = e.X * xReport, xY As Integer = e.Y * xReport
        Dim itmoffset As Integer = 0
        itemSelected = False
        For i = 0 To AR.Count - 1
            Dim s = CType(AR.Item(i), Iitem)
            s.selected = False
        Next i
        For i = 0 To AR.Count - 1
            Dim s = CType(AR.Item(AR.Count - 1 - i), Iitem)
            s.selected = False
            ' The hit box widens by the same ofs rule DrawShape uses: bw 5 adds 2 px on each side,
            ' and bw below 1 adds nothing.
            Dim bw As Integer = CInt(System.Math.Ceiling(s.bw / 2) - 1)
            If s.bw < 1 Then bw = 0
            If si.nm = s.nm Then itmoffset = 10 Else itmoffset = 0
            If xX > s.Rec.X - bw And xX < s.Rec.X + bw + s.Rec.Width + itmoffset And xY > s.Rec.Y - bw And xY < s.Rec.Y + s.Rec.Height + bw + itmoffset Then
                s.selected = True
                ShowProperties(s)
                itemSelected = True
                si = s
                Exit For
            End If
        Next i
        ' A click on empty canvas shows the page properties and swaps back to the shape panel.
        If itemSelected = False Then
            ShowProperties(IDReport)
            HideOptions()
        End If
        Redraw()
    End Sub

    Private _MT As Integer = NOTHING_CODE '  is there a mouse operation in progress? 
    Private moving As Boolean = False
    Private LocalMousePosition As Point '  current mouse position in coordinates of picturebox3 
    ''' <summary>
    ''' OSize and OPosition hold the item's size and location at MouseDown. MouseMove adds the total
    ''' mouse delta to them, so each event recomputes from the start instead of stacking small
    ''' steps.
    ''' </summary>
    Private OSize As Size
    Private OPosition As Point
    Private sStartX As Short '  starting mouse position 
    Private sStartY As Short
    Private dX As Short '  x difference between starting/current mouse positions 
    Private dY As Short '  y difference between starting/current mouse positions
    ''' <summary>
    ''' Factor applied to mouse coordinates before hit tests. At 1, canvas pixels and item
    ''' coordinates are the same.
    ''' </summary>
    Private q As Single = 1

    ''' <summary>
    ''' Starts a resize or a move on a left press. The point is read from Cursor.Position mapped
    ''' into pictureBox3 rather than from e, and items are tested from the end of AR so the topmost
    ''' wins. A hit on a handle sets _MT and records OSize plus the start coordinate that axis
    ''' needs. A hit inside the body records the start point and OPosition, and sets moving.
    ''' </summary>
    Public Sub PictureBox3MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        LocalMousePosition = pictureBox3.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim xX As Integer = CInt((LocalMousePosition.X * q))
        Dim xY As Integer = CInt((LocalMousePosition.Y * q))
        Dim lastX As Integer = xX
        Dim lastY As Integer = xY
        ' _MT is reset before the button check, so a press with another button cannot continue an
        ' earlier resize.
        _MT = NOTHING_CODE
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        For i = 0 To AR.Count - 1
            Dim p As Iitem = AR(AR.Count - 1 - i)
            p.selected = False
            Dim bw As Integer = CInt(System.Math.Ceiling(p.bw / 2) - 1)
            If p.bw < 1 Then bw = 0
            Dim sb_w, sb_h, rec_x, rec_y As Integer
            If p.Rec.Width - 30 < 10 Then sb_w = 10 Else sb_w = p.Rec.Width - 30
            If p.Rec.Height - 30 < 10 Then sb_h = 10 Else sb_h = p.Rec.Height - 30
            rec_x = p.Rec.X + ((p.Rec.Width - sb_w) / 2)
            rec_y = p.Rec.Y + ((p.Rec.Height - sb_h) / 2)
            Dim rc As Rectangle = New Rectangle(rec_x, p.Rec.Y + p.Rec.Height + 0, sb_w, 10)
            Dim rc1 As Rectangle = New Rectangle(p.Rec.X + p.Rec.Width + 0, rec_y, 10, sb_h)
            Dim rc2 As Rectangle = New Rectangle(p.Rec.X + p.Rec.Width - 1, p.Rec.Y + p.Rec.Height - 1, 10, 10)
            ' Handles are tested before the body: the bar below the item first, then the right
            ' bar, then the corner. The lower bar sets RESIZE_BAR_TOP, which MouseMove treats as a
            ' height change.
            If xX > rc.X - bw And xX < rc.X + rc.Width + bw And xY > rc.Y - bw And xY < rc.Y + rc.Height + bw Then
                _MT = RESIZE_BAR_TOP
                ' CShort keeps the start coordinates in Short range; a coordinate above 32767
                ' would overflow here.
                sStartY = CShort(xY)
            ElseIf xX > rc1.X - bw And xX < rc1.X + rc1.Width + bw And xY > rc1.Y - bw And xY < rc1.Y + rc1.Height + bw Then
                _MT = RESIZE_BAR_RIGHT
                sStartX = CShort(xX)
            ElseIf xX > rc2.X - bw And xX < rc2.X + rc2.Width + bw And xY > rc2.Y - bw And xY < rc2.Y + rc2.Height + bw Then
                _MT = RESIZE_BAR_BOTTOM_RIGHT
                sStartX = CShort(xX)
                sStartY = CShort(xY)
            End If
            If (_MT > NOTHING_CODE) Then
                p.selected = True
                OSize = p.Rec.Size
                itemSelected = True
                si = p
                Exit For
            ElseIf xX > p.Rec.X - bw And xX < p.Rec.X + bw + p.Rec.Width And xY > p.Rec.Y - bw And xY < p.Rec.Y + p.Rec.Height + bw Then
                p.selected = True
                itemSelected = True
                si = p
                sStartX = CShort(xX)
                sStartY = CShort(xY)
                OPosition = si.Rec.Location
                moving = True
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' While an item is selected, the cursor changes over its handles. During a resize, the new
    ''' size is the size at MouseDown plus the mouse delta on one or both axes. During a move, the
    ''' location is OPosition plus the delta. Example: OSize 100 by 40 and a lower-bar drag from Y
    ''' 200 to 215 give a height of 55.
    ''' </summary>
    Public Sub PictureBox3MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        LocalMousePosition = pictureBox3.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim xX As Integer = CInt((LocalMousePosition.X * q))
        Dim xY As Integer = CInt((LocalMousePosition.Y * q))
        If itemSelected = True Then
            Dim p As Iitem = si
            Dim bw As Integer
            Dim sb_w, sb_h, rec_x, rec_y As Integer
            If p.Rec.Width - 30 < 10 Then sb_w = 10 Else sb_w = p.Rec.Width - 30
            If p.Rec.Height - 30 < 10 Then sb_h = 10 Else sb_h = p.Rec.Height - 30
            bw = CInt(System.Math.Ceiling(p.bw / 2) - 1)
            If p.bw < 1 Then bw = 0
            rec_x = p.Rec.X + ((p.Rec.Width - sb_w) / 2)
            rec_y = p.Rec.Y + ((p.Rec.Height - sb_h) / 2)
            Dim rc As Rectangle = New Rectangle(rec_x, p.Rec.Y + p.Rec.Height + 0, sb_w, 10)
            Dim rc1 As Rectangle = New Rectangle(p.Rec.X + p.Rec.Width + 0, rec_y, 10, sb_h)
            Dim rc2 As Rectangle = New Rectangle(p.Rec.X + p.Rec.Width - 1, p.Rec.Y + p.Rec.Height - 1, 10, 10)
            If xX > rc.X - bw And xX < rc.X + rc.Width + bw And xY > rc.Y - bw And xY < rc.Y + rc.Height + bw Then
                pictureBox3.Cursor = Cursors.SizeNS
            ElseIf xX > rc1.X - bw And xX < rc1.X + rc1.Width + bw And xY > rc1.Y - bw And xY < rc1.Y + rc1.Height + bw Then
                pictureBox3.Cursor = Cursors.SizeWE
            ElseIf xX > rc2.X - bw And xX < rc2.X + rc2.Width + bw And xY > rc2.Y - bw And xY < rc2.Y + rc2.Height + bw Then
                pictureBox3.Cursor = Cursors.SizeNWSE
            Else
                pictureBox3.Cursor = Cursors.Default
            End If
        End If
        If _MT > NOTHING_CODE Then
            Select Case _MT
                Case RESIZE_BAR_TOP ' Resize Top
                    dY = CShort(xY - sStartY)
                    si.Rec.Size = New Size(OSize.Width, OSize.Height + dY)
                Case RESIZE_BAR_RIGHT ' Resize Right
                    dX = CShort(xX - sStartX)
                    si.Rec.Size = New Size(OSize.Width + dX, OSize.Height)
                Case RESIZE_BAR_BOTTOM_RIGHT ' Resize Top/Right
                    dX = CShort(xX - sStartX)
                    dY = CShort(xY - sStartY)
                    si.Rec.Size = New Size(OSize.Width + dX, OSize.Height + dY)
            End Select
            Redraw()
        End If
        ' moving is only set by MouseDown on an item body, so hovering without a press never moves
        ' anything.
        If (itemSelected = True And moving = True) Then
            si.Rec.X = OPosition.X + xX - sStartX
            si.Rec.Y = OPosition.Y + xY - sStartY
            Redraw()
        End If
    End Sub

    ''' <summary>
    ''' After a drag, the properties and option panel are refreshed once, then both drag states end.
    ''' itemSelected stays set, so MouseMove keeps showing handle cursors for the selected item.
    ''' </summary>
    Public Sub PictureBox3MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (moving = True) Or (_MT > NOTHING_CODE) Then
            Redraw()
            ShowProperties(si)
            ShowOptions()
        End If
        _MT = NOTHING_CODE
        moving = False
    End Sub

    Public Sub PictureBox3DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    Public Sub PictureBox3DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
    End Sub

    ''' <summary>
    ''' Accepting Copy lets dragged text be dropped on panel7.
    ''' </summary>
    Public Sub Panel7DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Turns dropped text that names an item type into a new 20 by 15 item at the drop point, taken
    ''' from the cursor mapped into pictureBox3. Text matching no type leaves ob as Nothing, and the
    ''' drop is ignored. The new item goes to the end of AR, so it draws above the existing items
    ''' and becomes the selection.
    ''' </summary>
    Public Sub Panel7DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        LocalMousePosition = pictureBox3.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim xX As Integer = CInt((LocalMousePosition.X * q))
        Dim xY As Integer = CInt((LocalMousePosition.Y * q))
        Dim ob As Object = Nothing
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim s As String = e.Data.GetData(DataFormats.Text).ToString()
            Select Case s
                Case "Label"
                    ob = New SIMS.LabelItem(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
                Case "Shape"
                    ob = New SIMS.shapeItem(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
                Case "Image"
                    ob = New SIMS.ImageItem(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
                Case "DataLabel"
                    ob = New SIMS.DataLabel(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
                Case "DataImage"
                    ob = New SIMS.DataImage(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
                Case "FeeCard"
                    ob = New SIMS.FeeTable(xX, xY, 20, 15)
                    ob.nm = NewItem(s, AR)
                    ob.itemtype = s
            End Select
        End If
        If ob Is Nothing Then Exit Sub
        ' The old selection's flag is cleared before si is replaced, so the previous item stops
        ' showing handles.
        si.selected = False
        AR.Add(ob)
        si = ob
        si.selected = True
        itemSelected = True
        ShowProperties(si)
        ShowOptions()
        ShowTree()
        Redraw()
    End Sub
#End Region
    ''' <summary>
    ''' Brings the item option panel forward in place of the shape panel and labels it with the
    ''' selected item's name.
    ''' </summary>
    Public Sub ShowOptions()
        shapePanel.Visible = False
        optionPanel.Visible = True
        optionPanel.label4.Text = si.nm
    End Sub
    Public Sub HideOptions()
        shapePanel.Visible = True
        optionPanel.Visible = False
    End Sub
#Region "Save Template"
    ''' <summary>
    ''' Inserts one item row for the given side through the shared transaction in objData, with ind
    ''' as its pos. Colors go in as ARGB text, the rectangle as RectangleConverter text and the
    ''' image as PNG bytes; LoadID reads each back the same way. Parameters are cleared after the
    ''' insert because the same command is reused for the next row and would otherwise collect
    ''' duplicate names.
    ''' </summary>
    Private Sub SaveItem(ByVal objData As TalneVel, ByVal itm As Iitem, ByVal ind As Integer, ByVal side As Integer)
        objData.Command.CommandText = "INSERT INTO iditem(temp_id, side, pos, nm, txt, textalign, fnt, fcolor, bw, rec, bcolor, linecolor, borderrad, itemtype, img, imagedata, textdata, drawshape, rendermode) VALUES (@temp_id, @side, @pos, @nm, @txt, @textalign, @fnt, @fcolor, @bw, @rec, @bcolor, @linecolor, @borderrad, @itemtype, @img, @imagedata, @textdata, @drawshape, @rendermode);"
        objData.AddParameter("@temp_id", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, IDReport.ID)
        objData.AddParameter("@side", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, side)
        objData.AddParameter("@pos", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, ind)
        objData.AddParameter("@nm", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.nm)
        objData.AddParameter("@txt", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, itm.txt)
        objData.AddParameter("@textalign", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, CInt(itm.txtalign))
        objData.AddParameter("@fnt", MySql.Data.MySqlClient.MySqlDbType.VarChar, 250, fontToString(itm.fnt))
        objData.AddParameter("@fcolor", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.fcolor.ToArgb.ToString())
        objData.AddParameter("@bw", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.bw)
        Dim r As New RectangleConverter
        objData.AddParameter("@rec", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, r.ConvertToString(itm.Rec))
        objData.AddParameter("@bcolor", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.bcolor.ToArgb.ToString())
        objData.AddParameter("@linecolor", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.linecolor.ToArgb.ToString())
        objData.AddParameter("@borderrad", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.BorderRad)
        objData.AddParameter("@itemtype", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.itemtype)
        If itm.img Is Nothing Then
            ' With no image the parameter gets Nothing. LoadID only builds an image when the
            ' column yields bytes.
            objData.AddParameter("@img", MySql.Data.MySqlClient.MySqlDbType.LongBlob, 5000000, Nothing)
        Else
            ' The image is copied into a Bitmap and encoded as PNG, so every source format is
            ' stored in the same lossless form.
            Dim bmp As New Bitmap(itm.img)
            Dim bytes() As Byte
            Using mstream As New System.IO.MemoryStream()
                bmp.Save(mstream, System.Drawing.Imaging.ImageFormat.Png)
                bytes = mstream.ToArray()
            End Using
            objData.AddParameter("@img", MySql.Data.MySqlClient.MySqlDbType.LongBlob, 5000000, bytes)
        End If
        objData.AddParameter("@imagedata", MySql.Data.MySqlClient.MySqlDbType.Int16, 15, CInt(itm.ImageData))
        objData.AddParameter("@textdata", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, CInt(itm.TextData))
        objData.AddParameter("@drawshape", MySql.Data.MySqlClient.MySqlDbType.Int16, 25, CInt(itm.Drawshape))
        objData.AddParameter("@rendermode", MySql.Data.MySqlClient.MySqlDbType.Int16, 25, CInt(itm.renderas))
        objData.Command.ExecuteNonQuery()
        objData.Command.Parameters.Clear()
    End Sub

    ''' <summary>
    ''' Inserts the page row for one side, keyed by idid and side: its size, background image as
    ''' PNG, name, border width and colors. Like SaveItem, it clears the parameters for the next
    ''' command on the shared transaction.
    ''' </summary>
    Private Sub SaveSide(ByVal objData As TalneVel, ByVal itm As IDPage)
        objData.Command.CommandText = "INSERT INTO ids(idid, side, h, w, im, nm, bw, bcolor, linecolor) VALUES (@idid, @side, @h, @w, @im, @nm, @bw, @bcolor, @linecolor);"
        objData.AddParameter("@idid", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.ID)
        objData.AddParameter("@side", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.side)
        objData.AddParameter("@h", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.h)
        objData.AddParameter("@w", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.w)
        If itm.im Is Nothing Then
            objData.AddParameter("@im", MySql.Data.MySqlClient.MySqlDbType.LongBlob, 5000000, Nothing)
        Else
            Dim bmp As New Bitmap(itm.im)
            Dim bytes() As Byte
            Using mstream As New System.IO.MemoryStream()
                bmp.Save(mstream, System.Drawing.Imaging.ImageFormat.Png)
                bytes = mstream.ToArray()
            End Using
            objData.AddParameter("@im", MySql.Data.MySqlClient.MySqlDbType.LongBlob, 5000000, bytes)
        End If
        objData.AddParameter("@nm", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.nm)
        objData.AddParameter("@bw", MySql.Data.MySqlClient.MySqlDbType.Int16, 50, itm.bw)
        objData.AddParameter("@bcolor", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.bcolor.ToArgb.ToString())
        objData.AddParameter("@linecolor", MySql.Data.MySqlClient.MySqlDbType.VarChar, 50, itm.linecolor.ToArgb.ToString())
        objData.Command.ExecuteNonQuery()
        objData.Command.Parameters.Clear()
    End Sub

    ''' <summary>
    ''' Saves the whole template. The active side first receives a copy of AR so unsaved edits are
    ''' included. Then, in one transaction, all ids and iditem rows for TemplateID are deleted and
    ''' both sides are inserted again, front before back. Any failure rolls everything back, and the
    ''' success message only appears after commit.
    ''' </summary>
    Public Sub Button1Click(sender As Object, e As EventArgs)
        If IDReport.side = 1 Then
            FrontSide = IDReport
            FrontSide.IAR = AR.Clone
        Else
            BackSide = IDReport
            BackSide.IAR = AR.Clone
        End If
        Dim IsSuccess As Boolean = False
        Using _db As New TalneVel
            Try
                _db.InitializeTransaction()
                ' Deleting before inserting means items removed in the designer leave no rows
                ' behind.
                _db.ExecuteTransaction("DELETE FROM ids WHERE idid=" & TemplateID)
                _db.ExecuteTransaction("DELETE FROM iditem WHERE temp_id=" & TemplateID)
                Dim item As IDPage
                For t = 1 To 2
                    If t = 1 Then
                        item = FrontSide
                    Else
                        item = BackSide
                    End If
                    item.ID = TemplateID
                    SaveSide(_db, item)
                    For i = 0 To item.IAR.Count - 1
                        Dim ind As Integer = i
                        ' pos is rewritten to the list index so the saved order matches draw
                        ' order. Negative values are kept, so those items stay behind the page
                        ' image. Example: items with pos -1, 7, 0 at indexes 0, 1, 2 are saved as
                        ' -1, 1, 2.
                        If item.IAR.Item(i).pos < 0 Then ind = item.IAR.Item(i).pos
                        SaveItem(_db, item.IAR.Item(i), ind, t)
                    Next
                Next
                _db.CommitTransaction()
                IsSuccess = True
            Catch ex As Exception
                _db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving side design")
            End Try
        End Using
        If IsSuccess Then MsgBox("Saved Successfully")
    End Sub
#End Region

    ''' <summary>
    ''' Clears every selection, then acts on the node's Tag from ShowTree. The root shows the page
    ''' properties. An item node selects the first AR item whose name equals the node text, so with
    ''' duplicate names the earlier item is picked.
    ''' </summary>
    Public Sub TreeView1NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        For i As Integer = 0 To AR.Count - 1
            AR(i).selected = False
        Next
        Select Case e.Node.Tag.ToString()
            Case 0
                ShowProperties(IDReport)
                HideOptions()
            Case 1
                Dim nm As String = e.Node.Text
                For i As Integer = 0 To AR.Count - 1
                    Dim ob As Object = AR(i)
                    If ob.nm = nm Then
                        si = AR(i)
                        si.selected = True
                        itemSelected = True
                        ShowProperties(si)
                        ShowOptions()
                        Exit For
                    End If
                Next
        End Select
        Redraw()
    End Sub

    ''' <summary>
    ''' Switches to the front when the back is active: the back keeps a copy of AR, AR becomes a
    ''' copy of the front's list, and the white button marks the side now shown. Clicking while
    ''' already on the front does nothing.
    ''' </summary>
    Public Sub Button2Click(sender As Object, e As EventArgs)
        If IDReport.side = 2 Then
            IDReport.IAR = AR.Clone
            BackSide = IDReport
            IDReport = FrontSide
            AR = IDReport.IAR.Clone
            button2.BackColor = Color.White
            button3.BackColor = Color.DeepSkyBlue
            ShowTree()
            Redraw()
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of Button2Click for the back side: the front keeps a copy of AR before AR takes
    ''' the back's items.
    ''' </summary>
    Public Sub Button3Click(sender As Object, e As EventArgs)
        Try
            If IDReport.side = 1 Then
                IDReport.IAR = AR.Clone
                FrontSide = IDReport
                IDReport = BackSide
                AR = IDReport.IAR.Clone
                button2.BackColor = Color.DeepSkyBlue
                button3.BackColor = Color.White
                ShowTree()
                Redraw()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Paint supplies the Graphics, so every Invalidate from Redraw() ends up in Redraw(Graphics).
    ''' </summary>
    Public Sub PictureBox3Paint(sender As Object, e As PaintEventArgs)
        If Not e.Graphics Is Nothing Then
            Redraw(e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' Draws the horizontal ruler, starting pictureBox2's width from the left. The nested loops
    ''' advance d1 in 10 px steps, drawing a 5 px tick every 10 px and a 10 px tick every 50 px.
    ''' Every 100 px there is a 55 px tick labelled 0 to 10, so the labels count hundreds of pixels.
    ''' </summary>
    Public Sub PictureBox1Paint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim f As New Font("arial", 7)
        Dim p As New Pen(Brushes.Black, 1)
        Dim rc As Rectangle, d1 As Integer = 0 + pictureBox2.Width
        For i = 0 To 10
            rc = New Rectangle(d1, 0, 1, 55)
            g.DrawLine(p, d1, 0, d1, 55)
            rc = New Rectangle(d1, 0 + 6, 20, 55)
            g.DrawString(i, f, Brushes.Black, rc)

            For ii = 0 To 1
                g.DrawLine(p, d1, 0, d1, 10)
                For j = 0 To 4
                    g.DrawLine(p, d1, 0, d1, 5)
                    For k = 0 To 9
                        d1 += 1
                    Next
                Next
            Next
        Next
    End Sub

    Public Sub PictureBox2Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Draws the vertical ruler the same way along d2. Horizontal ticks reach x 8, 15 and 55 at 10,
    ''' 50 and 100 px steps, and the labels sit 9 px in.
    ''' </summary>
    Public Sub PictureBox2Paint(sender As Object, e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim f As New Font("arial", 7)
        Dim p As New Pen(Brushes.Black, 1)
        Dim rc As Rectangle, d1 As Integer = 0, d2 As Integer = 0
        For i = 0 To 10
            rc = New Rectangle(d1, d2, 55, 1)
            g.DrawLine(p, d1, d2, 55, d2)
            rc = New Rectangle(d1 + 9, d2, 55, 20)
            g.DrawString(i, f, Brushes.Black, rc)

            For ii = 0 To 1
                rc = New Rectangle(d1, d2, 25, 1)
                g.DrawLine(p, d1, d2, 15, d2)
                For j = 0 To 4
                    rc = New Rectangle(d1, d2, 5, 1)
                    g.DrawLine(p, d1, d2, 8, d2)
                    For k = 0 To 9
                        d2 += 1
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Opens the context menu below button4 with its right edge aligned to the button's right edge,
    ''' because the x offset is the button width minus the menu width.
    ''' </summary>
    Public Sub Button4Click(sender As Object, e As EventArgs)
        contextMenuStrip1.Show(button4, New System.Drawing.Point((-contextMenuStrip1.Width) + button4.Width, button4.Height))
    End Sub

#Region "Import/Export"
    ''' <summary>
    ''' The menu entry runs the same transactional save as Button1.
    ''' </summary>
    Public Sub SaveToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button1Click(Nothing, Nothing)
    End Sub

    Public Sub ImportToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim rectConv As New RectangleConverter
        Dim OFD As New OpenFileDialog()
        OFD.Filter = "ID files|*.icdx|All files|*.*"
        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fnt1 As IDPage = New IDPage(300, 200), fnt2 As IDPage = New IDPage(300, 200)
            AR.Clear()
            Dim pg As IDPage = New IDPage(0, 0)
            Dim fileContent As String = System.IO.File.ReadAllText(OFD.FileName)
            ' CChar keeps only the first character of Environment.NewLine. With a CR LF newline,
            ' the split happens at CR, and every line after the first starts with an LF that the
            ' Replace below strips.
            Dim props = fileContent.Split(CChar(Environment.NewLine))

            For n = 0 To (props.Length) - 1
                If props.Length > 0 Then
                    props(n) = props(n).Replace(vbLf, "")
                    Dim proparts = props(n).Split(";"c)
                    Select Case proparts(0)
                        Case "@Page"
                            Try
                                pg = New IDPage(1, 1)
                                pg.IAR = New ArrayList()
                                pg.side = GetVal(1, proparts, 1)
                                pg.w = GetVal(2, proparts)
                                pg.h = GetVal(3, proparts)
                                pg.bw = GetVal(4, proparts)
                                pg.linecolor = Color.FromArgb(GetVal(5, proparts))
                                pg.bcolor = Color.FromArgb(GetVal(6, proparts))
                                pg.nm = Base642String(GetVal(7, proparts))
                                pg.im = Base64ToImage(GetVal(8, proparts))
                                pg.ID = TemplateID
                                If pg.side = 1 Then fnt1 = pg Else fnt2 = pg
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "Error parsing Page")
                            End Try
                        Case "@Shape"
                            Try
                                Dim rec As New Rectangle
                                ' ob starts as a DataLabel so an unrecognised type still yields an
                                ' item. Field 10 later overwrites itemtype in every case.
                                Dim ob As SIMS.Iitem = New SIMS.DataLabel(rec)
                                Dim _Type = GetVal(1, proparts)
                                Select Case _Type
                                    Case "Label"
                                        ob = New SIMS.LabelItem(rec)
                                        ob.itemtype = _Type
                                    Case "Shape"
                                        ob = New SIMS.shapeItem(rec)
                                        ob.itemtype = _Type
                                    Case "Image"
                                        ob = New SIMS.ImageItem(rec)
                                        ob.itemtype = _Type
                                    Case "DataLabel"
                                        ob = New SIMS.DataLabel(rec)
                                        ob.itemtype = _Type
                                    Case "DataImage"
                                        ob = New SIMS.DataImage(rec)
                                        ob.itemtype = _Type
                                    Case "FeeCard"
                                        ob = New SIMS.FeeTable(rec)
                                        ob.itemtype = _Type
                                    Case Else
                                        MsgBox("Unrecognised shape [" & _Type & "]")
                                End Select
                                ' The item is added to the page before its fields are parsed, so
                                ' an error past this point leaves a partly filled item in the
                                ' page.
                                pg.IAR.Add(ob)
                                ob.bcolor = Color.FromArgb(GetVal(2, proparts))
                                ob.BorderRad = GetVal(3, proparts)
                                ob.bw = GetVal(4, proparts)
                                ob.Drawshape = CType(GetVal(5, proparts), Iitem.SType)
                                ob.fcolor = Color.FromArgb(GetVal(6, proparts))
                                ob.fnt = stringToFont(GetVal(7, proparts))
                                ob.ImageData = CType(GetVal(8, proparts), Iitem.ImField)
                                ob.img = Base64ToImage(GetVal(9, proparts))
                                ob.ItemType = GetVal(10, proparts)
                                ob.linecolor = Color.FromArgb(GetVal(11, proparts))
                                ob.nm = Base642String(GetVal(12, proparts))
                                ob.pos = GetVal(13, proparts)
                                ob.Rec = rectConv.ConvertFromString(GetVal(14, proparts))
                                ob.RenderAs = CType(GetVal(15, proparts), Iitem.ImageMode)
                                ob.TextData = CType(GetVal(16, proparts), Iitem.DField)
                                ob.txt = Base642String(GetVal(17, proparts))
                                ob.txtalign = CType(GetVal(18, proparts), ContentAlignment)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message + vbNewLine + ex.StackTrace, "Error parsing Shapes")
                            End Try
                    End Select
                End If
            Next
            FrontSide = fnt1
            BackSide = fnt2
            If IDReport.side = 1 Then
                IDReport = fnt1
            Else
                IDReport = fnt2
            End If
            AR = IDReport.IAR.Clone
            ShowTree()
            Redraw()
        End If
    End Sub
    Private Function GetVal(ByVal ind As Integer, ByVal data() As String, Optional DefaultVal As String = "") As String
        Dim newVal As String = DefaultVal
        Try
            If data.Length > 2 Then
                For i = 0 To data.Length - 1
                    Dim vals = data(i).Split(":"c)
                    If vals.Length > 1 Then
                        If vals(0) = ind Then newVal = vals(1)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ind & " - Error getting property value")
        End Try
        Return newVal
    End Function
    ''' <summary>
    ''' Writes a header line, then one ID2String line per side, front first. Both sides are read
    ''' from the database through LoadIDPage and LoadTemplate rather than from the designer's lists,
    ''' so edits appear in the file only after they have been saved.
    ''' </summary>
    Public Sub ExportToolStripMenuItemClick(sender As Object, e As EventArgs)
        Try
            Dim SFD As New SaveFileDialog()
            SFD.Filter = "ID files|*.icdx"
            If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim ppg As New IDPage(1, 1)
                ppg.ID = TemplateID
                ppg.side = 1
                ppg = LoadIDPage(ppg)
                ppg.IAR = LoadTemplate(ppg.ID, ppg.side).IAR
                Dim sb As New Text.StringBuilder
                sb.AppendLine("MelreTra IDCard Design Language V1.1")
                Dim s As String = ppg.ID2String()
                sb.AppendLine(s)

                ppg.side = 2
                ppg = LoadIDPage(ppg)
                ppg.IAR = LoadTemplate(ppg.ID, ppg.side).IAR
                s = ppg.ID2String()
                sb.AppendLine(s)
                System.IO.File.WriteAllText(SFD.FileName, sb.ToString())
                MsgBox("Export successful")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region
End Class
#End Region
