' Holds the page layout of a report card design (paper size, margins, header, body and footer
' heights, page border, background image and cards per page) together with its body table
' (ReportBody) and free-placed shapes (Drawings), and converts the whole design to and from a
' line-based text format. ReportToString writes a version header, one @Page record, one @Detail
' record, one @Columns record per body column and one @Shape record per non-Nothing shape, each as
' ';'-separated 'n:value' pairs. ReportFromString cuts the text back into those records and reads
' each pair through GetVal. Property setters push changes to the open RCDesigner form through
' Refresh or Refresh2, and the AllowUiUpdate flags turn those updates off while loaded values are
' applied. Save and Open wrap the two conversions with file writing and reading.
Imports System.Drawing
Imports System.IO


Public Class RCStructure

    ''' <summary>
    ''' Written to the file as its integer in page field 10, and read back as 1 (SimpleLine) when
    ''' that field is missing.
    ''' </summary>
    Public Enum Border_CompoundStyle
        SimpleLine = 1
        DoubleLine = 2
        ThickThin = 3
        ThinThick = 4
        TrippleLine = 5
    End Enum
    Public Paper As String
    ''' <summary>
    ''' Ph and Pw are what PaperHeight and PaperWidth return and what SetHeights uses. PHeight and
    ''' Pwidth are saved separately as page fields 12 and 13, and the constructor sets both pairs to
    ''' the same size.
    ''' </summary>
    Public Ph, Pw, PHeight, Pwidth As Integer
    Public Landscape As Boolean
    ''' <summary>
    ''' When False, Refresh and Refresh2 do nothing; ReportFromString clears it while the page
    ''' record is applied.
    ''' </summary>
    Public AllowUiUpdate As Boolean
    ''' <summary>
    ''' Only Top and Bottom enter the body height in SetHeights; the setter of PaperMargins repaints
    ''' but does not recompute BodyHeight.
    ''' </summary>
    Private Pm As Printing.Margins
    Public HeaderHeight As Integer
    ''' <summary>
    ''' Derived value: both SetHeights overloads recompute it from paper height, margins, header and
    ''' footer.
    ''' </summary>
    Public BodyHeight As Integer
    Public FooterHeight As Integer
    Public Nm As String
    ''' <summary>
    ''' Clone replaces this object and Drawings with copies; ReportFromString appends to their lists
    ''' instead of replacing them.
    ''' </summary>
    Public ReportBody As ReportDetail
    Public Drawings As List(Of Shape)
    ''' <summary>
    ''' Cards across and down a page. The Columns and Rows setters keep them at 1 or more, and
    ''' loading uses 1 when the field is missing.
    ''' </summary>
    Public Rcols As Integer
    Public Rrows As Integer
    Public backImg As Image
    ''' <summary>
    ''' Kept within 0..255 when set through BackgroundIntensity; the constructor sets it to 210,
    ''' which is also the load default.
    ''' </summary>
    Public backImgWash As Integer
    Public backImgPadding As Padding
    Public backImgLogo As Boolean

    ''' <summary>
    ''' Backing fields for the Page Border and Page Guide properties. ReportToString and
    ''' ReportFromString read and write them directly, which bypasses the Refresh calls in the
    ''' setters.
    ''' </summary>
    Private BorderW As Integer
    Private BorderType As Integer
    Private BorderCol As Color
    Private BorderDS As Drawing2D.DashStyle
    Private grid As Boolean
    Private BorderCmpStyle As Border_CompoundStyle

    ''' <summary>
    ''' A new design: one A4 card per page (hundredths of an inch), 40 margins, an empty body table
    ''' and no shapes.
    ''' </summary>
    Public Sub New()
        Nm = "Report Page Settings"
        Paper = "A4"
        Pw = 827 : Ph = 1169 : Pwidth = 827 : PHeight = 1169
        Rcols = 1 : Rrows = 1
        Pm = New Printing.Margins(40, 40, 40, 40)
        Drawings = New List(Of Shape)
        ReportBody = New ReportDetail
        BorderCol = Color.Black
        BorderDS = Drawing2D.DashStyle.Solid
        BorderCmpStyle = Border_CompoundStyle.SimpleLine
        backImgWash = 210
        ' Must follow the Pm assignment because SetHeights reads the margins. With these defaults
        ' BodyHeight = 1169 - 250 - 40 - 40 - 150 = 689.
        SetHeights(250, 150)
        AllowUiUpdate = True
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies every field shallowly, so the copy would otherwise share the shape
    ''' list and body table with this design; both are replaced with per-item copies. Other
    ''' reference fields, such as the margins object and the background image, stay shared between
    ''' the two.
    ''' </summary>
    Public Function Clone() As RCStructure
        Dim RCS As RCStructure = Me.MemberwiseClone()
        Dim objlist As New List(Of Shape)
        For X As Integer = 0 To Me.Drawings.Count - 1
            objlist.Add(Me.Drawings(X).Copy())
        Next
        RCS.Drawings = objlist
        RCS.ReportBody = Me.ReportBody.Copy()
        Return RCS
    End Function

    <ComponentModel.Category("Paper Size")>
    Public ReadOnly Property PaperHeight As Integer
        Get
            Return Ph
        End Get
    End Property

    <ComponentModel.Category("Paper Size")>
    Public ReadOnly Property PaperWidth As Integer
        Get
            Return Pw
        End Get
    End Property

    <ComponentModel.Category("Page Margins")>
    Public Property PaperMargins As Printing.Margins
        Get
            Return Pm
        End Get
        Set(ByVal value As Printing.Margins)
            Pm = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.Category("Report Per Page")>
    Public Property Columns As Integer
        Get
            Return Rcols
        End Get
        Set(ByVal value As Integer)
            ' Values below 1, including 0 and negatives, become 1. Refresh2 then reapplies the
            ' paper layout in the designer instead of only repainting, because the number of cards
            ' per page has changed.
            If value < 1 Then
                Rcols = 1
            Else
                Rcols = value
            End If

            Me.Refresh2()
        End Set
    End Property

    <ComponentModel.Category("Report Per Page")>
    Public Property Rows As Integer
        Get
            Return Rrows
        End Get
        Set(ByVal value As Integer)
            ' Clamped the same way as Columns, so -3 becomes 1.
            If value < 1 Then
                Rrows = 1
            Else
                Rrows = value
            End If

            Me.Refresh2()
        End Set
    End Property

    ''' <summary>
    ''' Stores the header and footer heights and gives the body whatever is left of the paper height
    ''' after both margins.
    ''' </summary>
    Public Sub SetHeights(ByVal hh As Integer, ByVal fh As Integer)
        HeaderHeight = hh
        FooterHeight = fh
        BodyHeight = PaperHeight - HeaderHeight - PaperMargins.Top - PaperMargins.Bottom - FooterHeight
    End Sub

    ''' <summary>
    ''' Recomputes BodyHeight from the current fields. ReportFromString calls this overload after it
    ''' writes the page fields directly.
    ''' </summary>
    Public Sub SetHeights()
        BodyHeight = PaperHeight - HeaderHeight - PaperMargins.Top - PaperMargins.Bottom - FooterHeight
    End Sub

    <ComponentModel.Category("Page Border")>
    Public Property BorderWidth As Integer
        Get
            Return BorderW
        End Get
        Set(ByVal value As Integer)
            BorderW = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.Category("Page Border")>
    Public Property BorderStyle As Drawing2D.DashStyle
        Get
            Return BorderDS
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            BorderDS = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.Category("Page Border")>
    Public Property CompoundStyle As Border_CompoundStyle
        Get
            Return BorderCmpStyle
        End Get
        Set(ByVal value As Border_CompoundStyle)
            BorderCmpStyle = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.Category("Page Border")>
    Public Property BorderColor As Color
        Get
            Return BorderCol
        End Get
        Set(ByVal value As Color)
            BorderCol = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.Category("Page Guide")>
    Public Property ShowGridlines As Boolean
        Get
            Return grid
        End Get
        Set(ByVal value As Boolean)
            grid = value
            Me.Refresh()
        End Set
    End Property
    Public Property LogoBackground As Boolean
        Get
            Return backImgLogo
        End Get
        Set(ByVal value As Boolean)
            backImgLogo = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.DefaultValue(GetType(Image), Nothing)>
    Public Property BackgroundImage As Image
        Get
            Return backImg
        End Get
        Set(ByVal value As Image)
            backImg = value
            Me.Refresh()
        End Set
    End Property

    <ComponentModel.DefaultValue(GetType(Padding), Nothing)>
    Public Property BackgroundImagePadding As Padding
        Get
            Return backImgPadding
        End Get
        Set(ByVal value As Padding)
            backImgPadding = value
            Me.Refresh()
        End Set
    End Property

    Public Property BackgroundIntensity As Integer
        Get
            Return backImgWash
        End Get
        Set(ByVal value As Integer)
            ' Clamped to the byte range, so 300 becomes 255 and -5 becomes 0. Values loaded by
            ' ReportFromString go straight to the field and are not clamped.
            If value < 0 Then value = 0
            If value > 255 Then value = 255
            backImgWash = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' True as soon as any shape's data field contains genSat or genRank anywhere in its text; the
    ''' loop stops at the first match.
    ''' </summary>
    Function HasGeneralEval() As Boolean
        Dim Result As Boolean = False
        For X As Integer = 0 To Drawings.Count - 1
            If Drawings(X).datfield.Contains("genSat") Or Drawings(X).datfield.Contains("genRank") Then
                Result = True
                Exit For
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Finds the open form named RCDesigner and invalidates its picture box so the page is
    ''' repainted.
    ''' </summary>
    Private Sub Refresh()
        If AllowUiUpdate Then
            Dim X As RCDesigner = My.Application.OpenForms("RCDesigner")
            X.pictureBox1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Calls SetPaper(False) on the designer instead of repainting; used by the Columns and Rows
    ''' setters.
    ''' </summary>
    Public Sub Refresh2()
        If AllowUiUpdate Then
            Dim X As RCDesigner = My.Application.OpenForms("RCDesigner")
            X.SetPaper(False)
        End If
    End Sub
    ''' <summary>
    ''' Records are separated by line breaks. The field numbers are what GetVal matches on load, so
    ''' a field must keep the same number here and in ReportFromString. Booleans go through CInt,
    ''' which gives -1 for True and 0 for False.
    ''' </summary>
    Function ReportToString() As String
        Dim SB As New System.Text.StringBuilder
        SB.AppendLine("MelreTra ReportCard Design Language V1.1;0")
        Dim MConv As New Printing.MarginsConverter
        Dim PadCov As New PaddingConverter
        Dim RecCov As New RectangleConverter

        'page definition
        SB.Append("@Page;1:" & Paper)
        SB.Append(";2:" & Pw)
        SB.Append(";3:" & Ph)
        ' Margins as "left, right, top, bottom" (Mono's MarginsConverter writes ";", the field separator).
        SB.Append(";4:" & Pm.Left & ", " & Pm.Right & ", " & Pm.Top & ", " & Pm.Bottom)
        SB.Append(";5:" & HeaderHeight)
        SB.Append(";6:" & FooterHeight)
        SB.Append(";7:" & BorderW)
        ' Colours are stored as signed ARGB integers (opaque black is -16777216) and restored with
        ' Color.FromArgb.
        SB.Append(";8:" & BorderCol.ToArgb().ToString())
        SB.Append(";9:" & CInt(BorderDS))
        SB.Append(";10:" & CInt(BorderCmpStyle))
        SB.Append(";11:" & CInt(Landscape))
        SB.Append(";12:" & Pwidth)
        SB.Append(";13:" & PHeight)
        SB.Append(";14:" & Rcols)
        SB.Append(";15:" & Rrows)
        ' With no image, field 16 is left empty. Otherwise the image is copied into a new Bitmap
        ' and written as PNG text, and the Using block disposes only that copy.
        If backImg Is Nothing Then
            SB.Append(";16:")
        Else
            Using bmp As New Bitmap(backImg)
                SB.Append(";16:" & Module1.ImageToBase64(bmp, Imaging.ImageFormat.Png))
            End Using
        End If
        SB.Append(";17:" & PadCov.ConvertToString(backImgPadding))
        SB.Append(";18:" & backImgWash)
        SB.Append(";19:" & CInt(backImgLogo))
        SB.AppendLine()

        ' The body table settings form a single @Detail record; its field numbers are separate
        ' from those of the page record.
        With Me.ReportBody
            SB.Append("@Detail;1:" & .HeaderHeight)
            SB.Append(";2:" & .BackColor.ToArgb().ToString())
            SB.Append(";3:" & Module1.fontToString(.Caption1Font))
            SB.Append(";4:" & Module1.fontToString(.Caption2Font))
            SB.Append(";5:" & CInt(.DualCaption))
            SB.Append(";6:" & .GridLineColor.ToArgb().ToString())
            SB.Append(";7:" & .GridlineWidth)
            SB.Append(";8:" & .GroupBackColor.ToArgb().ToString())
            SB.Append(";9:" & Module1.fontToString(.GroupFont))
            SB.Append(";10:" & .GroupFontColor.ToArgb().ToString())
            SB.Append(";11:" & CInt(.GroupTextAlign))
            SB.Append(";12:" & .GroupWidth)
            SB.Append(";13:" & .LineSpacing)
            SB.Append(";14:" & CInt(.ShowGrandTotal))
            SB.Append(";15:" & CInt(.ShowSubjectType))
            SB.Append(";16:" & CInt(.ShowSubTotals))
            SB.Append(";17:" & CInt(.ShrinkToFit))
            SB.Append(";18:" & .Caption1Color.ToArgb())
            SB.Append(";19:" & .Caption2Color.ToArgb())
            SB.Append(";20:" & PadCov.ConvertToString(.Caption1Padding))
            SB.Append(";21:" & PadCov.ConvertToString(.Caption2Padding))
            SB.Append(";22:" & CInt(.Caption1TextAlign))
            SB.Append(";23:" & CInt(.Caption2TextAlign))
            SB.Append(";24:" & .GroupLineSpacing)
            SB.Append(";25:" & CInt(.ShowDualCaption))
            SB.Append(";26:" & CInt(.GroupTextPosition))
            SB.Append(";27:" & PadCov.ConvertToString(.GroupTextPadding))
            SB.Append(";28:" & CInt(.GridLineDashStyle))
        End With

        ' One @Columns record per body column, in list order. ReportFromString adds columns in the
        ' order their records appear, so the column order survives a round trip.
        For x As Integer = 0 To Me.ReportBody.Colums.Count - 1
            With Me.ReportBody.Colums(x)
                SB.AppendLine()
                ' Free-text values such as captions and data fields go through String2Base64, and
                ' the loader reverses them with Base642String.
                SB.Append("@Columns;1:" & Module1.String2Base64(.Caption1))
                SB.Append(";2:" & Module1.String2Base64(.Caption2))
                SB.Append(";3:" & CInt(.DualCaption))
                SB.Append(";4:" & CInt(.TextAlign1))
                SB.Append(";5:" & CInt(.TextAlign2))
                SB.Append(";6:" & .Width)
                SB.Append(";7:" & Module1.String2Base64(.DataField1))
                SB.Append(";8:" & Module1.String2Base64(.DataField2))
                SB.Append(";9:" & Module1.fontToString(.Text1Font))
                SB.Append(";10:" & Module1.fontToString(.Text2Font))
                SB.Append(";11:" & PadCov.ConvertToString(.Padding1))
                SB.Append(";12:" & PadCov.ConvertToString(.Padding2))
                SB.Append(";13:" & .LineSpacing)
                SB.Append(";14:" & .Font1Color.ToArgb().ToString())
                SB.Append(";15:" & .Font2Color.ToArgb().ToString())
                SB.Append(";16:" & CInt(.EnableTotal))
                SB.Append(";17:" & .ColumnSpan)
                SB.Append(";18:" & Module1.String2Base64(.SubTotal1Field))
                SB.Append(";19:" & Module1.String2Base64(.SubTotal2Field))
                SB.Append(";20:" & CInt(.EnableDualTotal))
                SB.Append(";21:" & Module1.String2Base64(.Total1Field))
                SB.Append(";22:" & Module1.String2Base64(.Total2Field))
                SB.Append(";23:" & CInt(.DataType1))
                SB.Append(";24:" & CInt(.DataType2))
                SB.Append(";25:" & CInt(.EnableBorder))
                SB.Append(";26:" & CInt(.EnableCondFormat))
                SB.Append(";27:" & PadCov.ConvertToString(.Total1Padding))
                SB.Append(";28:" & PadCov.ConvertToString(.Total2Padding))
                SB.Append(";29:" & Module1.fontToString(.Total1Font))
                SB.Append(";30:" & Module1.fontToString(.Total2Font))
                SB.Append(";31:" & CInt(.Total1Align))
                SB.Append(";32:" & CInt(.Total2Align))
                SB.Append(";33:" & Module1.String2Base64(.CondReference))
                SB.Append(";34:" & CInt(.CondFormat1))
                SB.Append(";35:" & CInt(.CondFormat2))
                SB.Append(";36:" & Module1.String2Base64(.CondRef1))
                SB.Append(";37:" & Module1.String2Base64(.CondRef2))
                SB.Append(";38:" & CInt(.Visible))
                SB.Append(";39:" & CInt(.TextTransform1))
                SB.Append(";40:" & CInt(.TextTransform2))
                SB.Append(";41:" & CInt(.AutoFitText1))
                SB.Append(";42:" & CInt(.AutoFitText2))
                SB.Append(";43:" & CInt(.Total1CondFormat))
                SB.Append(";44:" & CInt(.Total2CondFormat))
                SB.Append(";45:" & Module1.String2Base64(.Total1CondRef))
                SB.Append(";46:" & Module1.String2Base64(.Total2CondRef))
            End With
        Next


        ' Nothing entries in the shape list produce no record, so they are absent after a reload.
        For X As Integer = 0 To Me.Drawings.Count - 1
            If Me.Drawings(X) Is Nothing Then Continue For
            With Me.Drawings(X)
                SB.AppendLine()
                ' On load this type number goes to Module1.NewShape to create the matching shape
                ' object.
                SB.Append("@Shape;1:" & .ShapeType)
                SB.Append(";2:" & RecCov.ConvertToString(.rec))
                SB.Append(";3:" & .Background_color.ToArgb().ToString())
                SB.Append(";4:" & .Border_color.ToArgb().ToString())
                SB.Append(";5:" & PadCov.ConvertToString(.Border_Radius))
                SB.Append(";6:" & .Border_Width)
                SB.Append(";7:" & Module1.String2Base64(.txt))
                SB.Append(";8:" & CInt(.TxtAlign))
                SB.Append(";9:" & .TxtColor.ToArgb().ToString())
                SB.Append(";10:" & Module1.fontToString(.TxtFont))
                SB.Append(";11:" & PadCov.ConvertToString(.TxtPadding))
                SB.Append(";12:" & Module1.String2Base64(.datfield))
                If .Img Is Nothing Then
                    SB.Append(";13:")
                Else
                    Using bmp As New Bitmap(.Img)
                        SB.Append(";13:" & Module1.ImageToBase64(bmp, Imaging.ImageFormat.Png))
                    End Using
                End If
                SB.Append(";14:" & Module1.String2Base64(.DatFormat))
                SB.Append(";15:" & CInt(.datType))
                SB.Append(";16:" & CInt(.condform))
                SB.Append(";17:" & Module1.String2Base64(.Ref))
                SB.Append(";18:" & CInt(.RenderAs))
                SB.Append(";19:" & CInt(.TxtCaseMode))
                SB.Append(";20:" & CInt(.fitext))
                SB.Append(";21:" & CInt(.LineDashStyle))
            End With
            ' Shape type 7 is handled as a GradeBox. Its columns become a list of hashtables keyed
            ' "1" to "12", which is encoded with JSON3 and then String2Base64 into field 22.
            If Me.Drawings(X).ShapeType = 7 Then
                Dim objlist As New List(Of Object)
                Dim gbox As GradeBox = Me.Drawings(X)
                For gc As Integer = 0 To gbox.Columns.Count - 1
                    Dim ht As New Hashtable
                    With gbox.Columns(gc)
                        ht.Add("1", .ColumnWidth)
                        ' Written as 1 or 0 rather than CInt's -1 or 0; the loader compares it
                        ' with 1.
                        ht.Add("2", IIf(.FitText, 1, 0))
                        ht.Add("3", Module1.String2Base64(.HeaderText))
                        ht.Add("4", Module1.fontToString(.ColumnHeaderFont))
                        ht.Add("5", .HeaderForeColor.ToArgb())
                        ht.Add("6", CInt(.HeaderTextAlign))
                        ht.Add("7", Module1.String2Base64(.RowDatafield))
                        ht.Add("8", Module1.fontToString(.RowFont))
                        ht.Add("9", .RowForeColor.ToArgb())
                        ht.Add("10", CInt(.RowTextAlign))
                        ht.Add("11", PadCov.ConvertToString(.HeaderCellPadding))
                        ht.Add("12", PadCov.ConvertToString(.RowCellPadding))
                    End With
                    objlist.Add(ht)
                Next
                SB.Append(";22:" & Module1.String2Base64(New JSON3().Encode(objlist, 0, False)))
            End If

        Next


        Return SB.ToString()
    End Function
    ''' <summary>
    ''' Writes the serialized design through createfile, which replaces any existing file only after
    ''' the new text is fully written.
    ''' </summary>
    Sub Save(fn As String)
        createfile(fn, ReportToString())
    End Sub
    ''' <summary>
    ''' Applies a design text to this object. The text is cut into records at the tag markers, and
    ''' each record is split on ';' and handled according to its tag. A failure inside one record
    ''' sets parambool, and the remaining records are still applied. When refreshReport is True, the
    ''' designer is repainted at the end.
    ''' </summary>
    Public Sub ReportFromString(Rstr As String, Optional refreshReport As Boolean = True)
        Try
            Dim MConv As New Printing.MarginsConverter
            Dim PadCov As New PaddingConverter
            Dim RecCov As New RectangleConverter
            Dim rsr As New System.IO.StringReader(Rstr)
            Dim tmplst As New List(Of String)
            Dim strin As New List(Of String)
            ' Markers are searched in this list order, and each search starts just after the
            ' previous hit. @Page and @Detail are taken once each, then every @Columns, then every
            ' @Shape. Records must therefore appear in the order ReportToString writes them; a
            ' @Columns marker that follows a @Shape marker is never found.
            tmplst.Add("@Page;")
            tmplst.Add("@Detail;")
            tmplst.Add("@Columns;")
            tmplst.Add("@Shape;")
            Dim indexlist As New List(Of Integer)
            Dim nxt As Integer
            Dim Lastpos As Integer = 0
            For x As Integer = 0 To tmplst.Count - 1
                ' The first search starts at index 1; in text from ReportToString, the header line
                ' comes before @Page.
                nxt = Rstr.IndexOf(tmplst(x), Lastpos + 1)
                ' A missing @Page or @Detail is simply not added, and the next tag is searched
                ' from the last position found.
                If x < 2 Then
                    If nxt > -1 Then
                        indexlist.Add(nxt)
                        Lastpos = nxt
                    End If
                Else
                    Do While nxt > -1
                        indexlist.Add(nxt)
                        Lastpos = nxt
                        nxt = Rstr.IndexOf(tmplst(x), Lastpos + 1)
                    Loop
                End If
            Next
            ' Each record runs from its marker up to the next marker, and the last one runs to the
            ' end of the text. Markers at 50 and 300 give Substring(50, 250).
            For x As Integer = 0 To indexlist.Count - 1
                If x < indexlist.Count - 1 Then
                    strin.Add(Rstr.Substring(indexlist(x), indexlist(x + 1) - indexlist(x)))
                Else
                    strin.Add(Rstr.Substring(indexlist(x)))
                End If
            Next

            Dim ar() As String
            Dim parambool As Boolean = False
            For X As Integer = 0 To strin.Count - 1
                strin(X) = Trim(strin(X))
                ' ar(0) holds the tag, such as "@Page", and the remaining elements are the n:value
                ' pairs read by GetVal.
                ar = strin(X).Split(";")
                Select Case ar(0)
                    Case "@Page"
                        Try
                            ' Page values go straight into backing fields rather than through the
                            ' refreshing setters. AllowUiUpdate is cleared here and set back to
                            ' True on both the success and the failure path.
                            AllowUiUpdate = False
                            Paper = GetVal(1, ar)
                            Pw = GetVal(2, ar)
                            Ph = GetVal(3, ar)
                            ' Field 4 is split on commas and each part is read with Val, so "40,
                            ' 40, 40, 40" gives four 40s in the constructor's left, right, top,
                            ' bottom order. With fewer than four parts the record fails and
                            ' parambool is set.
                            Dim mv() As Integer = Array.ConvertAll(GetVal(4, ar).Split(","c), Function(v) CInt(Val(v)))
                            Pm = New Printing.Margins(mv(0), mv(1), mv(2), mv(3))
                            HeaderHeight = GetVal(5, ar)
                            FooterHeight = GetVal(6, ar)
                            BorderW = GetVal(7, ar)
                            BorderCol = Color.FromArgb(GetVal(8, ar))

                            ' The third argument is the value used when a field is missing, so
                            ' designs without later fields still load; dash style and compound
                            ' style fall back to 1.
                            BorderDS = GetVal(9, ar, 1)
                            BorderCmpStyle = GetVal(10, ar, 1)
                            ' The text "-1" or "0" is converted to Boolean, so any nonzero number
                            ' reads as True.
                            Landscape = GetVal(11, ar, 0)
                            Pwidth = GetVal(12, ar)
                            PHeight = GetVal(13, ar)
                            Rcols = GetVal(14, ar, 1)
                            Rrows = GetVal(15, ar, 1)
                            Me.backImg = Module1.Base64ToImage(GetVal(16, ar))
                            Me.backImgPadding = PadCov.ConvertFromString(GetVal(17, ar))
                            Me.backImgWash = GetVal(18, ar, 210)
                            Me.backImgLogo = GetVal(19, ar, 0)
                            ' BodyHeight is recomputed here because the header, footer, paper
                            ' height and margins above were replaced without it.
                            Me.SetHeights()
                            AllowUiUpdate = True
                        Catch ex As Exception
                            AllowUiUpdate = True
                            parambool = True
                        End Try
                    Case "@Detail"
                        Try
                            With Me.ReportBody
                                ' The body table's own update flag is held off while its
                                ' properties are assigned.
                                .AllowUiUpdate = False
                                .HeaderHeight = GetVal(1, ar)
                                .BackColor = Color.FromArgb(GetVal(2, ar))
                                .Caption1Font = Module1.stringToFont(GetVal(3, ar))
                                .Caption2Font = Module1.stringToFont(GetVal(4, ar))
                                .DualCaption = GetVal(5, ar)
                                .GridLineColor = Color.FromArgb(GetVal(6, ar))
                                .GridlineWidth = GetVal(7, ar, 0)
                                .GroupBackColor = Color.FromArgb(GetVal(8, ar))
                                .GroupFont = Module1.stringToFont(GetVal(9, ar))
                                .GroupFontColor = Color.FromArgb(GetVal(10, ar))
                                .GroupTextAlign = GetVal(11, ar, 1)
                                .GroupWidth = GetVal(12, ar)
                                .LineSpacing = GetVal(13, ar)
                                .ShowGrandTotal = GetVal(14, ar, 0)
                                .ShowSubjectType = GetVal(15, ar, 1)
                                .ShowSubTotals = GetVal(16, ar, 0)
                                .ShrinkToFit = GetVal(17, ar, 1)
                                .Caption1Color = Color.FromArgb(GetVal(18, ar))
                                .Caption2Color = Color.FromArgb(GetVal(19, ar))
                                .Caption1Padding = PadCov.ConvertFromString(GetVal(20, ar))
                                .Caption2Padding = PadCov.ConvertFromString(GetVal(21, ar))
                                .Caption1TextAlign = GetVal(22, ar, 1)
                                .Caption2TextAlign = GetVal(23, ar, 1)
                                .GroupLineSpacing = GetVal(24, ar)
                                .ShowDualCaption = GetVal(25, ar, 0)
                                .GroupTextPosition = GetVal(26, ar, 1)
                                .GroupTextPadding = PadCov.ConvertFromString(GetVal(27, ar))
                                .GridLineDashStyle = GetVal(28, ar, 1)
                                .AllowUiUpdate = True
                            End With
                        Catch ex As Exception
                            parambool = True
                        End Try
                    Case "@Columns"
                        Try
                            ' The column is added to the list before its fields are read, so a
                            ' record that fails part-way still leaves a column holding the values
                            ' read up to that point.
                            Dim rcc As New ReportDetail.RCColumn
                            Me.ReportBody.Colums.Add(rcc)
                            With rcc
                                ' Updates on the column follow refreshReport while the fields
                                ' below are set, and are switched on afterward.
                                .AllowUiUpdate = refreshReport
                                .Caption1 = Module1.Base642String(GetVal(1, ar))
                                .Caption2 = Module1.Base642String(GetVal(2, ar))
                                .DualCaption = GetVal(3, ar)
                                .TextAlign1 = GetVal(4, ar, 1)
                                .TextAlign2 = GetVal(5, ar, 1)
                                .Width = GetVal(6, ar)
                                .DataField1 = Module1.Base642String(GetVal(7, ar))
                                .DataField2 = Module1.Base642String(GetVal(8, ar))
                                .Text1Font = Module1.stringToFont(GetVal(9, ar))
                                .Text2Font = Module1.stringToFont(GetVal(10, ar))
                                .Padding1 = PadCov.ConvertFromString(GetVal(11, ar))
                                .Padding2 = PadCov.ConvertFromString(GetVal(12, ar))
                                .LineSpacing = GetVal(13, ar)
                                .Font1Color = Color.FromArgb(GetVal(14, ar))
                                .Font2Color = Color.FromArgb(GetVal(15, ar))
                                ' Flags are read with Val and compared with 0, so -1 and 1 both
                                ' mean True. The default applies when the field is missing.
                                .EnableTotal = Val(GetVal(16, ar, 0)) <> 0
                                .ColumnSpan = Val(GetVal(17, ar, 1))
                                .SubTotal1Field = Module1.Base642String(GetVal(18, ar))
                                .SubTotal2Field = Module1.Base642String(GetVal(19, ar))
                                .EnableDualTotal = Val(GetVal(20, ar, 0)) <> 0
                                .Total1Field = Module1.Base642String(GetVal(21, ar))
                                .Total2Field = Module1.Base642String(GetVal(22, ar))
                                .DataType1 = Val(GetVal(23, ar, 0))
                                .DataType2 = Val(GetVal(24, ar, 0))
                                .EnableBorder = Val(GetVal(25, ar, 0)) <> 0
                                .EnableCondFormat = Val(GetVal(26, ar, 0)) <> 0
                                .Total1Padding = PadCov.ConvertFromString(GetVal(27, ar, ""))
                                .Total2Padding = PadCov.ConvertFromString(GetVal(28, ar, ""))
                                .Total1Font = Module1.stringToFont(GetVal(29, ar))
                                .Total2Font = Module1.stringToFont(GetVal(30, ar))
                                .Total1Align = Val(GetVal(31, ar, 1))
                                .Total2Align = Val(GetVal(32, ar, 1))
                                .CondReference = Module1.Base642String(GetVal(33, ar))
                                .CondFormat1 = Val(GetVal(34, ar, 0)) <> 0
                                .CondFormat2 = Val(GetVal(35, ar, 0)) <> 0
                                .CondRef1 = Module1.Base642String(GetVal(36, ar))
                                .CondRef2 = Module1.Base642String(GetVal(37, ar))
                                .Visible = Val(GetVal(38, ar, 1)) <> 0
                                .TextTransform1 = Val(GetVal(39, ar, 0))
                                .TextTransform2 = Val(GetVal(40, ar, 0))
                                .AutoFitText1 = Val(GetVal(41, ar, 1)) <> 0
                                .AutoFitText2 = Val(GetVal(42, ar, 1)) <> 0
                                .Total1CondFormat = Val(GetVal(43, ar, 0)) <> 0
                                .Total2CondFormat = Val(GetVal(44, ar, 0)) <> 0
                                .Total1CondRef = Module1.Base642String(GetVal(45, ar))
                                .Total2CondRef = Module1.Base642String(GetVal(46, ar))
                                .AllowUiUpdate = True
                            End With
                        Catch ex As Exception
                            parambool = True
                        End Try
                    Case "@Shape"
                        Try
                            ' NewShape builds the shape from the stored type number. As with
                            ' columns, the shape is in Drawings before its fields are filled.
                            Dim rcs As Shape = Module1.NewShape(GetVal(1, ar))
                            Me.Drawings.Add(rcs)
                            With rcs
                                .AllowUiUpdate = False
                                .rec = RecCov.ConvertFromString(GetVal(2, ar))
                                .Background_color = Color.FromArgb(GetVal(3, ar))
                                .Border_color = Color.FromArgb(GetVal(4, ar))
                                .Border_Radius = PadCov.ConvertFromString(GetVal(5, ar))
                                .Border_Width = GetVal(6, ar)
                                .txt = Module1.Base642String(GetVal(7, ar))
                                .TxtAlign = GetVal(8, ar, 1)
                                .TxtColor = Color.FromArgb(GetVal(9, ar))
                                .TxtFont = Module1.stringToFont(GetVal(10, ar))
                                .TxtPadding = PadCov.ConvertFromString(GetVal(11, ar))
                                .datfield = Module1.Base642String(GetVal(12, ar))
                                .Img = Module1.Base64ToImage(GetVal(13, ar))
                                .DatFormat = Module1.Base642String(GetVal(14, ar))
                                .datType = GetVal(15, ar, 1)
                                .condform = GetVal(16, ar, 0)
                                .Ref = Module1.Base642String(GetVal(17, ar))
                                .RenderAs = GetVal(18, ar, 0)
                                .TxtCaseMode = GetVal(19, ar, 1)
                                .fitext = GetVal(20, ar, 1)
                                .LineDashStyle = GetVal(21, ar, 1)
                                ' For a grade box, the columns already on it are cleared and
                                ' rebuilt from field 22. A decode failure here shows its own
                                ' message and does not mark the import as having errors.
                                If rcs.ShapeType = 7 Then
                                    Try
                                        Dim gbox As GradeBox = rcs
                                        gbox.Columns.Clear()
                                        Dim able As String = GetVal(22, ar)
                                        Dim jstring As String = Module1.Base642String(able)

                                        Dim dec As New JSON3
                                        Dim gp = dec.Decode(jstring)
                                        Dim htblist As Hashtable
                                        If gp IsNot Nothing Then
                                            ' Each list item is a hashtable with the keys written
                                            ' by ReportToString.
                                            For I As Integer = 0 To gp.count - 1
                                                htblist = gp(I)
                                                Dim gcol As New GradeTableColumn
                                                gcol.AllowUiUpdate = False
                                                gcol.ColumnWidth = htblist("1")
                                                ' Matches the 1 or 0 encoding of FitText on save.
                                                gcol.FitText = IIf(htblist("2") = 1, True, False)
                                                ' Keys 3 and 7 are decoded only when present;
                                                ' otherwise the column keeps its own value.
                                                If htblist("3") IsNot Nothing Then gcol.HeaderText = Module1.Base642String(htblist("3").ToString)
                                                gcol.ColumnHeaderFont = Module1.stringToFont(htblist("4"))
                                                gcol.HeaderForeColor = Color.FromArgb(htblist("5"))
                                                gcol.HeaderTextAlign = htblist("6")
                                                If htblist("7") IsNot Nothing Then gcol.RowDatafield = Module1.Base642String(htblist("7").ToString)
                                                gcol.RowFont = Module1.stringToFont(htblist("8"))
                                                gcol.RowForeColor = Color.FromArgb(htblist("9"))
                                                gcol.RowTextAlign = htblist("10")
                                                ' Padding keys 11 and 12 are optional; when absent,
                                                ' the column keeps its own padding.
                                                If htblist.ContainsKey("11") Then
                                                    gcol.HeaderCellPadding = PadCov.ConvertFromString(htblist("11"))
                                                End If
                                                If htblist.ContainsKey("12") Then
                                                    gcol.RowCellPadding = PadCov.ConvertFromString(htblist("12"))
                                                End If
                                                gcol.AllowUiUpdate = True
                                                gbox.Columns.Add(gcol)
                                            Next
                                        End If
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, "Grade box decode error")
                                    End Try
                                End If

                                .AllowUiUpdate = True
                            End With
                        Catch ex As Exception
                            parambool = True
                        End Try
                End Select
            Next
            ' One summary message covers all record failures and is shown only after every record
            ' has been tried.
            If parambool Then MessageBox.Show("Report Imported But With Errors.", "Errors in Import")
            If refreshReport Then Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Could not Render Design.")
        End Try


    End Sub
    ''' <summary>
    ''' Reads the whole file as text and passes it to ReportFromString; a read failure is shown in a
    ''' message box instead of being thrown.
    ''' </summary>
    Public Sub Open(fn As String, Optional refreshReport As Boolean = True)

        Try
            Dim s As String = My.Computer.FileSystem.ReadAllText(fn)
            ReportFromString(s, refreshReport)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Could not open file.")
        End Try

    End Sub

    Private Function GetVal(ind As Integer, data As String(), Optional DefaultVal As String = "") As String
        Dim result As String = DefaultVal
        Try
            If data.Length > 2 Then
                Dim vals() As String
                For Y As Integer = 0 To data.Length - 1
                    vals = data(Y).Split(":")
                    If vals.Length > 1 Then
                        ' The string key is compared with the integer ind numerically. A key that
                        ' cannot be converted throws, the error is shown with its index, and the
                        ' value found so far (or DefaultVal) is returned.
                        If vals(0) = ind Then
                            result = vals(1)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, ind & " - Error getting property value")
        End Try

        Return result
    End Function

    Sub createfile(fn As String, str As String)
        ' The text is written to a temporary file first, and the old file is deleted only after
        ' writing succeeds.
        Dim tmp As String = fn & ".tmp"
        ' CreateText overwrites a .tmp file left over from an earlier attempt.
        Using sw As StreamWriter = File.CreateText(tmp)
            sw.Write(str)
            sw.Close()
        End Using

        ' File.Move throws when the target already exists, so the old file is removed first.
        ' Between the delete and the move, only the .tmp copy exists.
        If File.Exists(fn) Then
            File.Delete(fn)
        End If
        File.Move(tmp, fn)

    End Sub

End Class
