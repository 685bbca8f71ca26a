' Holds the model for an ID card layout: a page with size, border, colors, an optional background
' image and an item list, plus a base item class and image and label variants. Each property
' setter stores its backing field and then calls Refresh, which calls into _df to redraw.
' ID2String turns the page and every item in IAR into text, one "@Page" line followed by one
' "@Shape" line per item. Fields are numbered and separated by semicolons, and images are written
' as PNG Base64. DrawTable renders an item's DataTable into a bitmap kept in img.
Imports System.Text
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class IDPage
    Public ID As Integer
    Public side As Integer = 1 ' 1 is front, 2 is back
    Public w As Integer
    Public h As Integer
    Public im As Image
    Public nm As String
    Public bw As Integer = 1 ' Width of the borders
    Public bcolor As Color = Color.Transparent 'BackColor
    Public linecolor As Color = Color.Black 'bordercolor
    ''' <summary>
    ''' Items placed on this page, read by ID2String in list order. Each element is treated as an
    ''' Iitem.
    ''' </summary>
    Public IAR As ArrayList

    Sub New(width As Integer, height As Integer)
        Me.h = height
        Me.w = width
    End Sub

    <Category("Design")> _
    ReadOnly Property Name() As String
        Get
            Return nm
        End Get
    End Property

    <Category("Size")> _
    Public Property Height() As Decimal
        Get
            Return h
        End Get
        Set(ByVal value As Decimal)
            h = value
            Refresh()
        End Set
    End Property

    <Category("Size")> _
    Public Property Width() As Decimal
        Get
            Return w
        End Get
        Set(ByVal value As Decimal)
            w = value
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return bcolor
        End Get
        Set(ByVal value As Color)
            bcolor = value
            ' The current image is dropped before the redraw, so changing the color also discards
            ' any picture assigned earlier.
            im = Nothing
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    Public Property BorderColor() As Color
        Get
            Return linecolor
        End Get
        Set(ByVal value As Color)
            linecolor = value
            Refresh()
        End Set
    End Property

    <Category("Appearance"), Description("With of the border of shape")> _
    Public Property BorderWidth() As Integer
        Get
            Return bw
        End Get
        Set(ByVal value As Integer)
            bw = value
            Refresh()
        End Set
    End Property

    <Category("Image")> _
    Public Property Image() As Image
        Get
            Return im
        End Get
        Set(ByVal value As Image)
            im = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Unlike Iitem.Refresh, this calls ChangeSize before Redraw, so page size changes are applied
    ''' before drawing.
    ''' </summary>
    Public Sub Refresh()
        _df.ChangeSize()
        _df.Redraw() 'ReDraw the page
    End Sub

    ''' <summary>
    ''' Any exception is reported in a message box, and the text built so far is still returned, so
    ''' output can be cut off partway through an item.
    ''' </summary>
    Public Function ID2String() As String
        Dim SB As New StringBuilder
        Try
            Dim Rc As New RectangleConverter
            Dim AR As ArrayList
            ' Colors are written as signed ARGB integers and the name as String2Base64 output.
            ' Enum fields further on are appended as their numeric values.
            SB.Append("@Page" & ";1:" & side) 'n°1 front
            SB.Append(";2:" & w)
            SB.Append(";3:" & h)
            SB.Append(";4:" & bw)
            SB.Append(";5:" & linecolor.ToArgb)
            SB.Append(";6:" & bcolor.ToArgb)
            SB.Append(";7:" & String2Base64(nm))
            If im Is Nothing Then
                ' An empty field 8 marks a page with no image.
                SB.Append(";8:")
            Else
                ' The image is copied into a new Bitmap for encoding, and that copy is disposed
                ' once the string is appended.
                Using bmp As New Bitmap(im)
                    SB.Append(";8:" & ImageToBase64(bmp, ImageFormat.Png))
                End Using
            End If
            SB.AppendLine()
            AR = IAR
            If AR IsNot Nothing Then
                Dim ii As Iitem
                For i As Integer = 0 To AR.Count - 1
                    ii = AR.Item(i)
                    SB.Append("@Shape" & ";1:" & ii.ItemType)
                    SB.Append(";2:" & ii.bcolor.ToArgb)
                    SB.Append(";3:" & ii.BorderRad)
                    SB.Append(";4:" & ii.bw)
                    SB.Append(";5:" & ii.Drawshape)
                    SB.Append(";6:" & ii.fcolor.ToArgb)
                    SB.Append(";7:" & fontToString(ii.fnt))
                    SB.Append(";8:" & ii.ImageData)
                    If ii.img Is Nothing Then
                        SB.Append(";9:")
                    Else
                        Using bmp As New Bitmap(ii.img)
                            SB.Append(";9:" & ImageToBase64(bmp, ImageFormat.Png))
                        End Using
                    End If
                    ' Field 10 writes ItemType again, the same value already written as field 1.
                    SB.Append(";10:" & ii.ItemType)
                    SB.Append(";11:" & ii.linecolor.ToArgb)
                    SB.Append(";12:" & String2Base64(ii.nm))
                    SB.Append(";13:" & ii.pos)
                    ' The rectangle is written in RectangleConverter's string form of X, Y, width
                    ' and height.
                    SB.Append(";14:" & Rc.ConvertToString(ii.Rec))
                    SB.Append(";15:" & ii.RenderAs)
                    SB.Append(";16:" & ii.TextData)
                    SB.Append(";17:" & String2Base64(ii.txt))
                    SB.Append(";18:" & ii.txtalign)
                    ' Each shape ends its own line, so shapes can be told apart by line breaks.
                    SB.AppendLine()
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return SB.ToString
    End Function

End Class

Public Class Iitem
    Public nm As String = ""

    Enum SType
        Rectangle
        Ellipse
        RoundedCorners
        HorizontalLine
        VerticalLine
    End Enum

    Enum ImageMode
        Image
        Barcode_Code39
        Barcode_Code128
        Barcode_EAN13
        QR_Code
    End Enum

    Enum ImField
        Photo
        Logo
        Matricule
        SignaturePrincipal
        SchoolStamp
        NatColors
        UniqueID
    End Enum

    Enum DField ' Database fields
        Matricule
        StudentName
        Sex
        DateOfBirth
        PlaceOfBirth
        Currentclass
        Specialty
        schoolName
        AcademicYear
        Stream
        SpecialtyAbbr
        UniqueID
    End Enum

    Public txt As String = ""
    Public txtalign As ContentAlignment = ContentAlignment.TopLeft
    Public fnt As Font = New Font("Arial", 8)
    Public fcolor As Color = Color.Black 'foreCOlor
    Public bw As Integer = 1
    Public Rec As Rectangle ' bounding rec
    Public selected As Boolean = False
    Public bcolor As Color = Color.Transparent 'BackColor
    Public linecolor As Color = Color.Black 'bordercolor
    Public BorderRad As Integer = 0 ' round corners?
    Public ItemType As String = "Label" 'Label,rectangle,table, image
    Public img As Image
    ''' <summary>
    ''' Enum members are numbered from 0 in the order they are declared, and these numbers are what
    ''' ID2String writes.
    ''' </summary>
    Public ImageData As ImField 'ImField enum, defines which picture from db to diplay, only if image fields
    Public RenderAs As ImageMode = ImageMode.Image 'for image field cab show as image or QRcode or barcode
    Public TextData As DField 'Dfield enum name
    Public Drawshape As SType ' Shape to be used

    Public DT As DataTable 'only if table, defines the source of the data
    ''' <summary>
    ''' Five ratio slots, indexes 0 to 4. Only their proportions matter, because DrawTable scales
    ''' their total to Rec.Width.
    ''' </summary>
    Public crat(4) As Decimal 'only if table, table column ratios
    Public colWidth(4) As Integer 'only if table, table column lengths
    Public pos As Integer = 0 'zorder

    <Category("Design")> _
    ReadOnly Property Name() As String
        Get
            Return nm
        End Get
    End Property

    <Category("Location")> _
    Public Property X() As Decimal
        Get
            Return Rec.X
        End Get
        Set(ByVal value As Decimal)
            Rec.X = value
            Refresh()
        End Set
    End Property

    <Category("Location")> _
    Public Property Y() As Decimal
        Get
            Return Rec.Y
        End Get
        Set(ByVal value As Decimal)
            Rec.Y = value
            Refresh()
        End Set
    End Property

    <Category("Size")> _
    Public Property Height() As Decimal
        Get
            Return Rec.Height
        End Get
        Set(ByVal value As Decimal)
            Rec.Height = value
            Refresh()
        End Set
    End Property

    <Category("Size")> _
    Public Property Width() As Decimal
        Get
            Return Rec.Width
        End Get
        Set(ByVal value As Decimal)
            Rec.Width = value
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return bcolor
        End Get
        Set(ByVal value As Color)
            bcolor = value
            img = Nothing
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
     Public Property BorderColor() As Color
        Get
            Return linecolor
        End Get
        Set(ByVal value As Color)
            linecolor = value
            Refresh()
        End Set
    End Property

    <Category("Appearance"), Description("With of the border of shape")> _
    Public Property BorderWidth() As Integer
        Get
            Return bw
        End Get
        Set(ByVal value As Integer)
            bw = value
            Refresh()
        End Set
    End Property

    Public Sub Refresh()
        _df.Redraw() 'ReDraw the page
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies the fields, but the copy shares the same Font, Image, DataTable and
    ''' array objects as the source. A change made through one of these reference objects shows up
    ''' in both.
    ''' </summary>
    Public Function shallowCopy() As Iitem
        Return DirectCast(Me.MemberwiseClone(), Iitem)
    End Function

    ''' <summary>
    ''' Rebuilds img from DT using the current size, colors, pen width and font. The Bitmap
    ''' constructor needs Rec.Width and Rec.Height to be positive.
    ''' </summary>
    Public Sub DrawTable()
        Dim bm As Image = New Bitmap(Rec.Width, Rec.Height)
        Dim gr As Graphics
        gr = Graphics.FromImage(bm)
        gr.Clear(bcolor)


        Dim s As Decimal
        For k As Integer = 0 To 4
            s = s + crat(k) 'sum of total ratios
        Next
        ' If every ratio is 0, s stays 0 and every column width becomes 0.
        If s > 0 Then
            s = Rec.Width / s 'coefficient
        End If
        ' Example: Rec.Width 200 with ratios 1, 1, 2, 0, 0 gives s = 4 and a coefficient of 50, so
        ' the widths are 50, 50, 100, 0, 0.
        For k As Integer = 0 To 4
            colWidth(k) = crat(k) * s 'page width * ratio of specificcolumn / total width units
        Next
        ' Needs DT set with at least one row. Example: Height 120 with 4 rows gives rh = 24. The
        ' header takes the first band, and row i is drawn one band lower, under it.
        Dim rh As Integer = Rec.Height / (DT.Rows.Count + 1) 'height of a row
        Dim x0, y0, i, j As Integer
        y0 = 0
        Dim rScale As New StringFormat
        rScale.Alignment = StringAlignment.Far
        rScale.LineAlignment = StringAlignment.Center
        Dim LScale As New StringFormat
        LScale.Alignment = StringAlignment.Near
        LScale.LineAlignment = StringAlignment.Center
        Dim cntrScale As New StringFormat
        cntrScale.Alignment = StringAlignment.Center
        cntrScale.LineAlignment = StringAlignment.Center
        Dim R As New Rectangle(0, 0, 0, 0)
        Dim pn As New Pen(linecolor, bw)
        Dim br As New SolidBrush(fcolor)
        For i = 0 To DT.Rows.Count - 1
            x0 = 0
            ' The gray header band is filled only once, across the full width, before the header
            ' cells are outlined on top of it.
            If i = 0 Then 'we are drawing the table header

                R = New Rectangle(x0, y0, Rec.Width, rh)
                gr.FillRectangle(Brushes.Gray, R)
            End If
            For j = 0 To DT.Columns.Count - 1
                If i = 0 Then 'we are drawing the table header
                    R = New Rectangle(x0, y0, colWidth(j), rh)
                    gr.DrawRectangle(pn, R)
                    gr.DrawString(DT.Columns(j).ColumnName, fnt, br, R, cntrScale)
                End If
                ' Data row i is drawn at y0 + rh, which is (i + 1) times rh, one band below the
                ' header.
                R = New Rectangle(x0, y0 + rh, colWidth(j), rh)
                gr.DrawRectangle(pn, R)
                ' Columns 0 and 1 are left-aligned. Later columns are right-aligned, with a
                ' trailing space added so the text does not touch the cell border.
                If j < 2 Then 'text alignement
                    gr.DrawString(DT.Rows(i)(j).ToString, fnt, br, R, LScale)
                Else
                    gr.DrawString(DT.Rows(i)(j).ToString & " ", fnt, br, R, rScale)
                End If
                x0 = x0 + colWidth(j)
            Next
            y0 = y0 + rh
        Next
        ' The rendered table replaces whatever image the item held before. The pen, brush and
        ' Graphics are disposed after that.
        img = bm
        pn.Dispose()
        br.Dispose()
        gr.Dispose()
    End Sub
End Class

Public Class ImageItem
    Inherits Iitem
    ''' <summary>
    ''' Starts as a rectangle with a blank 30 by 30 bitmap, so img is never Nothing for a new image
    ''' item.
    ''' </summary>
    Sub New(R As Rectangle)
        ItemType = "Image"
        Drawshape = SType.Rectangle
        Rec = R
        img = New Bitmap(30, 30)
    End Sub
    ''' <summary>
    ''' Builds the rectangle and passes it to the rectangle constructor, so both constructors set
    ''' the same defaults.
    ''' </summary>
    Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
        Me.New(New Rectangle(x, y, w, h))
    End Sub

    <Category("Image")> _
    Public Property Image() As Image
        Get
            Return img
        End Get
        Set(ByVal value As Image)
            img = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Stores the value in BorderRad, which is also the value ID2String writes as field 3.
    ''' </summary>
    <Category("Appearance")> _
    Public Property BorderRadius() As Integer
        Get
            Return BorderRad
        End Get
        Set(ByVal value As Integer)
            BorderRad = value
            Refresh()
        End Set
    End Property
End Class

Public Class LabelItem
    Inherits Iitem

    ''' <summary>
    ''' A new label is a rectangle item with the text "Label" and the default Arial 8 font from
    ''' Iitem.
    ''' </summary>
    Sub New(R As Rectangle)
        ItemType = "Label"
        Drawshape = SType.Rectangle
        Rec = R
        txt = "Label"
    End Sub
    Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
        Me.New(New Rectangle(x, y, w, h))
    End Sub

    ''' <summary>
    ''' Reads and writes txt, which ID2String writes as field 17 through String2Base64.
    ''' </summary>
    <Category("Appearance")> _
    Public Property Text() As String
        Get
            Return txt
        End Get
        Set(ByVal value As String)
            txt = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Assigns the Font object as given, without making a copy.
    ''' </summary>
    <Category("Appearance")> _
    Public Property Font() As Font
        Get
            Return fnt
        End Get
        Set(ByVal value As Font)
            fnt = value
            Refresh()
        End Set
    End Property

    <Category("Appearance")> _
    Public Property FontColor() As Color
        Get
            Return fcolor
        End Get
        Set(ByVal value As Color)
            fcolor = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Written by ID2String as the numeric ContentAlignment value, so TopLeft becomes 1.
    ''' </summary>
    <Category("Appearance")> _
    Public Property TextAlignment() As ContentAlignment
        Get
            Return txtalign
        End Get
        Set(ByVal value As ContentAlignment)
            txtalign = value
            Refresh()
        End Set
    End Property
End Class
