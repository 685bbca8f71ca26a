' Holds the layout and styling of a report's body table, exposed as categorised properties for
' editing in a property grid, together with the table's column list. Every property setter follows
' the same sequence: call Store on the open RCDesigner form, assign the backing field, then
' invalidate the designer's picture box so the preview repaints. Both steps are skipped when
' AllowUiUpdate is false. RCColumn carries each column's captions, data fields, totals and
' conditional-format settings with the same setter pattern. CalculateWidths turns the columns'
' relative Width units into pixel widths stored in each column's dw. ColFieldListConverter fills
' the DataField dropdowns with a column list taken from a fresh StudentRC.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Printing


Public Class ReportDetail
    Public Nm As String
    ''' <summary>
    ''' When true, every setter in this class reaches into the open RCDesigner form. Set it to false
    ''' before changing properties from code that runs without that form open.
    ''' </summary>
    Public AllowUiUpdate As Boolean
    ''' <summary>
    ''' Backs ShowSubjectType. The constructor turns it on.
    ''' </summary>
    Private GroupByType As Boolean

     'these are styling properties
    Private gFont As System.Drawing.Font
    Private GShrinkToFit As Boolean
    Private gw As Integer
    ''' <summary>
    ''' This is the same list object that the Columns property returns. Adding, removing or
    ''' reordering items through it, or through Columns, never runs Store or Refresh; only assigning
    ''' a whole new list through the Columns setter does.
    ''' </summary>
    Public Colums As List(Of RCColumn)
    ''' <summary>
    ''' Backs HeaderHeight, which defaults to 30.
    ''' </summary>
    Private h As Integer
    Private bcolor As Color
    Private gbcolor As Color
    Private fnt1 As System.Drawing.Font
    Private fnt2 As System.Drawing.Font
    Private pad1 As Padding
    Private pad2 As Padding
    ''' <summary>
    ''' Backs the table-heading DualCaption. This flag is separate from grpdouCaption below, which
    ''' backs the grouping ShowDualCaption.
    ''' </summary>
    Private douCaption As Boolean
    Private grpdouCaption As Boolean
    ''' <summary>
    ''' Backs GroupLineSpacing. Sep below backs the table-heading LineSpacing; the two spacings are
    ''' independent.
    ''' </summary>
    Private linespace As Integer
    Private Sep As Integer
    Private GrandTotal As Boolean
    Private SubTotals As Boolean
    Private gSF As ContentAlignment
    Private TxtAlign1 As ContentAlignment
    Private TxtAlign2 As ContentAlignment
    Private gfontcolor As Color
    Private fontcolor1 As Color
    Private fontcolor2 As Color
    Private gridclor As Color
    Private gline As Integer
    ''' <summary>
    ''' Backs GroupTextPosition and starts as HeaderPosition.Left.
    ''' </summary>
    Private gtPosition As HeaderPosition
    ''' <summary>
    ''' The constructor never assigns this or pad1/pad2, so all three start as the default Padding
    ''' with every side at zero.
    ''' </summary>
    Private gpad As Padding
    Private Border_dashStyle As System.Drawing.Drawing2D.DashStyle

    ''' <summary>
    ''' An empty subject table grouped by subject type, with Arial captions and black grid lines.
    ''' </summary>
    Public Sub New()
        Nm = "Report Body"
        Colums = New List(Of RCColumn)
        GroupByType = True
        GShrinkToFit = True
        gFont = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        fnt1 = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        fnt2 = New System.Drawing.Font("Arial", 8)
        gw = 30
        h = 30
        bcolor = Color.White
        gbcolor = Color.Gainsboro
        gfontcolor = Color.Black
        fontcolor1 = Color.Black
        fontcolor2 = Color.Black
        gridclor = Color.Black
        gline = 1
        gSF = ContentAlignment.MiddleCenter
        TxtAlign1 = ContentAlignment.MiddleCenter
        TxtAlign2 = ContentAlignment.MiddleCenter
        gtPosition = HeaderPosition.Left
        Border_dashStyle = Drawing2D.DashStyle.Solid
        ' A freshly built instance therefore already calls into the designer form from its
        ' setters, so code creating one outside the designer must clear this flag before setting
        ' any property.
        AllowUiUpdate = True
    End Sub

    ''' <summary>
    ''' Returns a copy whose column list is independent of this one. Each RCColumn is copied through
    ''' its own Copy, so changing a column on the copy leaves the original column untouched. The
    ''' Font objects stay shared between original and copy, because MemberwiseClone copies
    ''' references and no font is recreated here.
    ''' </summary>
    Function Copy() As ReportDetail
        ' MemberwiseClone copies the Colums reference, so until Colums is replaced below, the copy
        ' and the original point at the same list.
        Copy = DirectCast(Me.MemberwiseClone(), ReportDetail)

        Dim it As New List(Of RCColumn)
        ' Every column is copied, hidden ones included, in the same order. The copied dw values
        ' keep the widths last computed by CalculateWidths.
        For n As Integer = 0 To Me.Colums.Count - 1
            it.Add(Me.Colums(n).Copy)
        Next
        Copy.Colums = it
        Return Copy
    End Function

    ''' <summary>
    ''' Every property in this class follows this order. Store runs while the old value is still in
    ''' the field; the assignment follows; Refresh then repaints the preview with the new value.
    ''' </summary>
    <Category("Grouping")> _
       Property ShowSubTotals() As Boolean
        Get
            Return SubTotals
        End Get
        Set(value As Boolean)
            Store()
            SubTotals = value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property GroupTextPosition() As HeaderPosition
        Get
            Return gtPosition
        End Get
        Set(value As HeaderPosition)
            Store()
            gtPosition = value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property GroupTextPadding() As Padding
        Get
            Return gpad
        End Get
        Set(value As Padding)
            Store()
            gpad = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to true in the constructor. It is only stored here and passed on through the
    ''' getter.
    ''' </summary>
    <Category("Grouping")> _
    Property ShrinkToFit() As Boolean
        Get
            Return GShrinkToFit
        End Get
        Set(value As Boolean)
            Store()
            GShrinkToFit = value
            Refresh()
        End Set
    End Property


    <Category("Grouping")> _
    Property ShowGrandTotal() As Boolean
        Get
            Return GrandTotal
        End Get
        Set(value As Boolean)
            Store()
            GrandTotal = value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property ShowSubjectType() As Boolean
        Get
            Return GroupByType
        End Get
        Set(value As Boolean)
            Store()
            GroupByType = value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property ShowDualCaption() As Boolean
        Get
            Return grpdouCaption
        End Get
        Set(value As Boolean)
            Store()
            grpdouCaption = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 30. Unlike a column's Width, no range is enforced, so zero or negative values
    ''' are stored as given.
    ''' </summary>
    <Category("Grouping")> _
    Public Property GroupWidth() As Integer
        Get
            Return gw
        End Get
        Set(ByVal Value As Integer)
            Store()
            gw = Value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property GroupLineSpacing() As Integer
        Get
            Return linespace
        End Get
        Set(value As Integer)
            Store()
            linespace = value
            Refresh()
        End Set
    End Property

    <Category("Grouping")> _
    Property GroupBackColor() As Color
        Get
            Return gbcolor
        End Get
        Set(value As Color)
            Store()
            gbcolor = value
            Refresh()
        End Set
    End Property

    <Category("Grid")> _
    Property GridLineColor() As Color
        Get
            Return gridclor
        End Get
        Set(value As Color)
            Store()
            gridclor = value
            Refresh()
        End Set
    End Property
    <Category("Grid")> _
    Property GridLineDashStyle() As System.Drawing.Drawing2D.DashStyle
        Get
            Return Border_dashStyle
        End Get
        Set(value As System.Drawing.Drawing2D.DashStyle)
            Store()
            Border_dashStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 1. Like the other integer styling values here, it is stored without range
    ''' checks.
    ''' </summary>
    <Category("Grid")> _
    Property GridlineWidth() As Integer
        Get
            Return gline
        End Get
        Set(value As Integer)
            Store()
            gline = value
            Refresh()
        End Set
    End Property
    <Category("Grouping")> _
    Property GroupFontColor() As Color
        Get
            Return gfontcolor
        End Get
        Set(value As Color)
            Store()
            gfontcolor = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' The assigned Font object is kept by reference, not copied, so a Copy of this ReportDetail
    ''' shares it.
    ''' </summary>
    <Category("Grouping")> _
    Public Property GroupFont() As System.Drawing.Font
        Get
            Return gFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            Store()
            gFont = value
            Refresh()
        End Set
    End Property

    <Category("Grouping")> _
    Public Property GroupTextAlign() As ContentAlignment
        Get
            Return gSF
        End Get
        Set(ByVal Value As ContentAlignment)
            Store()
            gSF = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property Caption1TextAlign() As ContentAlignment
        Get
            Return TxtAlign1
        End Get
        Set(ByVal Value As ContentAlignment)
            Store()
            TxtAlign1 = Value
            Refresh()
        End Set
    End Property

    <Category("Table Heading")> _
    Public Property Caption2TextAlign() As ContentAlignment
        Get
            Return TxtAlign2
        End Get
        Set(ByVal Value As ContentAlignment)
            Store()
            TxtAlign2 = Value
            Refresh()
        End Set
    End Property


    ''' <summary>
    ''' The getter returns its value by assigning to the property name, which VB treats the same as
    ''' Return.
    ''' </summary>
    <Category("Table Heading")> _
    Public Property LineSpacing() As Integer
        Get
            LineSpacing = Sep
        End Get
        Set(ByVal Value As Integer)
            Store()
            Sep = Value
            Refresh()
        End Set
    End Property

    <Category("Table Heading")> _
    Public Property DualCaption() As Boolean
        Get
            DualCaption = douCaption
        End Get
        Set(ByVal Value As Boolean)
            Store()
            douCaption = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property Caption1Font() As System.Drawing.Font
        Get
            Return fnt1
        End Get
        Set(ByVal Value As System.Drawing.Font)
            Store()
            fnt1 = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property Caption2Font() As System.Drawing.Font
        Get
            Return fnt2
        End Get
        Set(ByVal Value As System.Drawing.Font)
            Store()
            fnt2 = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property BackColor() As Color
        Get
            Return bcolor
        End Get
        Set(ByVal Value As Color)
            Store()
            bcolor = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property HeaderHeight() As Integer
        Get
            Return h
        End Get
        Set(ByVal Value As Integer)
            Store()
            h = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Assigning replaces the whole list, and Store runs while the old list is still in place.
    ''' Changes made inside the list afterwards bypass Store and Refresh.
    ''' </summary>
    <Category("Table Heading")> _
    Public Property Columns() As List(Of RCColumn)
        Get
            Return Colums
        End Get
        Set(ByVal Value As List(Of RCColumn))
            Store()
            Colums = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property Caption1Padding() As Padding
        Get
            Return pad1
        End Get
        Set(ByVal Value As Padding)
            Store()
            pad1 = Value
            Refresh()
        End Set
    End Property
    <Category("Table Heading")> _
    Public Property Caption2Padding() As Padding
        Get
            Return pad2
        End Get
        Set(ByVal Value As Padding)
            Store()
            pad2 = Value
            Refresh()
        End Set
    End Property

    <Category("Table Heading")> _
    Public Property Caption1Color() As Color
        Get
            Return fontcolor1
        End Get
        Set(ByVal Value As Color)
            Store()
            fontcolor1 = Value
            Refresh()
        End Set
    End Property


    <Category("Table Heading")> _
    Public Property Caption2Color() As Color
        Get
            Return fontcolor2
        End Get
        Set(ByVal Value As Color)
            Store()
            fontcolor2 = Value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Splits a total pixel width w across the visible columns in proportion to their Width units
    ''' and writes each share into the column's dw. For example, with w = 100 and visible widths 2
    ''' and 1, the scale is 100 / 3 ≈ 33.33. The first column gets 66.67, which becomes 67 on
    ''' conversion to Integer. The last visible column takes the remainder, 100 − 67 = 33, so the
    ''' shares always add up exactly to w. Hidden columns keep whatever dw they held before.
    ''' </summary>
    Sub CalculateWidths(w As Integer)
        Dim tot As New Decimal
        Dim dw As New Decimal
        Dim laste As Integer
        tot = 0
        ' The first pass sums the relative widths of visible columns only and remembers the index
        ' of the last visible one.
        For n As Integer = 0 To Colums.Count - 1
            If Colums(n).Visible Then
                tot += Colums(n).Width
                laste = n
            End If
        Next
        ' With no visible column the sum stays zero. In that case the division is skipped and no
        ' dw is changed. When the branch does run, laste is known to hold a visible index.
        If tot > 0 Then
            ' The division is done in Decimal, so the fractional pixels per unit are kept until
            ' each column's share is converted.
            dw = w / tot
            ' tot is reused here as the running sum of the integer widths already handed out.
            tot = 0
            For n As Integer = 0 To Colums.Count - 1
                ' The last visible column gets whatever is left instead of its proportional share.
                ' This absorbs the rounding error of the earlier columns, so the total never
                ' drifts from w.
                If n = laste Then
                    Colums(n).dw = w - tot
                ElseIf Colums(n).Visible Then
                    ' Assigning the Decimal product to the Integer dw rounds it, with exact halves
                    ' going to the even integer. tot then adds the rounded value, so the remainder
                    ' given to the last column reflects the real pixels used.
                    Colums(n).dw = Colums(n).Width * dw
                    tot += Colums(n).dw
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks up the designer form by the name RCDesigner and calls its Store. Setters call this
    ''' before they assign, so with AllowUiUpdate on, that form must be open.
    ''' </summary>
    Private Sub Store()
        If AllowUiUpdate Then
            Dim f As RCDesigner = My.Application.OpenForms("RCDesigner")
            f.Store()
        End If
    End Sub
    ''' <summary>
    ''' Invalidates the designer's picture box so its preview is redrawn with the new setting. Like
    ''' Store, it needs the RCDesigner form to be open whenever AllowUiUpdate is true.
    ''' </summary>
    Private Sub Refresh()
        If AllowUiUpdate Then
            Dim f As RCDesigner = My.Application.OpenForms("RCDesigner")
            f.pictureBox1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Values for GroupTextPosition. The default is Left.
    ''' </summary>
    Public Enum HeaderPosition
        Left
        Top
    End Enum
    ''' <summary>
    ''' One table column: relative width, visibility, span, two caption lines with their data fields
    ''' and styling, two total lines, and conditional-format flags and references. It has its own
    ''' AllowUiUpdate and its own Store and Refresh, independent of the owning ReportDetail.
    ''' </summary>
    Public Class RCColumn
        ''' <summary>
        ''' The pixel width written by ReportDetail.CalculateWidths. It is a plain field with no
        ''' Store or Refresh, so recomputing widths never touches the designer.
        ''' </summary>
        Public dw As Integer
        Public AllowUiUpdate As Boolean
        ''' <summary>
        ''' Display name for the column. It returns Caption1 when that has any non-blank character;
        ''' otherwise it falls back to the object's ToString.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                If Trim(Me.Cap1).Length > 0 Then
                    Name = Me.Cap1
                Else
                    Name = Me.ToString
                End If
            End Get
        End Property
        ''' <summary>
        ''' Backs Width, a relative unit rather than pixels. The Width setter keeps it at 1 or more,
        ''' so a visible column always adds to the total used by CalculateWidths.
        ''' </summary>
        Private W As Integer
        Private lsp As Integer
        Private Cap1 As String ' this is the header caption
        Private Cap2 As String ' this is the header caption
        Private sf1 As String ' this is the fields name
        Private sf2 As String ' this is the fields name
        Private pad1 As Padding 'padding of headings
        Private pad2 As Padding 'padding of headings
        ''' <summary>
        ''' Back Total1Padding and Total2Padding, kept apart from the caption paddings pad1 and
        ''' pad2. Neither pair is set by the constructor, so all start at zero.
        ''' </summary>
        Private tpad1 As Padding
        Private tpad2 As Padding
        Private sfx1 As ContentAlignment
        Private sfx2 As ContentAlignment
        Private douCaption As Boolean
        Private fnt1 As System.Drawing.Font
        Private fnt2 As System.Drawing.Font
        Private fontcolor1 As Color
        Private fontcolor2 As Color
        Private Totals As Boolean
        Private TotalExp1 As String
        Private TotalExp2 As String
        Private SubTotalExp1 As String
        Private SubTotalExp2 As String
        Private DualTotal As Boolean
        Private EnabBorder As Boolean
        Private condColor As Boolean
        ''' <summary>
        ''' The strings behind CondReference, CondRef1, CondRef2, Total1CondRef and Total2CondRef.
        ''' Each one is paired with the Boolean flag declared just before it.
        ''' </summary>
        Private ref As String
        Private condColor1 As Boolean
        Private ref1 As String
        Private condColor2 As Boolean
        Private ref2 As String
        Private Total1condColor As Boolean
        Private Total1Ref As String
        Private Total2condColor As Boolean
        Private Total2Ref As String
        ''' <summary>
        ''' Backs ColumnSpan. It starts at 1 and the setter never lets it drop below 1.
        ''' </summary>
        Private span As Integer
        Private datType1 As Dtype
        Private datType2 As Dtype
        Private TotFont1 As System.Drawing.Font
        Private TotFont2 As System.Drawing.Font
        Private TotAlign1 As ContentAlignment
        Private TotAlign2 As ContentAlignment
        Private txtTransform1 As Shape.TxtTransform
        Private txtTransform2 As Shape.TxtTransform
        Private fitTxt1 As Boolean
        Private fitTxt2 As Boolean
        ''' <summary>
        ''' Backs Visible. CalculateWidths skips columns where this is false.
        ''' </summary>
        Private seeable As Boolean

        ''' <summary>
        ''' A visible column, one unit wide, with empty captions, fields and totals.
        ''' </summary>
        Public Sub New()
            ' Every string field starts empty rather than Nothing, so readers of captions, fields
            ' and references get an empty string on a new column.
            W = 1 : span = 1 : seeable = True : EnabBorder = True
            Cap1 = "" : Cap2 = "" : sf1 = "" : sf2 = "" : ref = "" : ref1 = "" : ref2 = ""
            TotalExp1 = "" : TotalExp2 = "" : SubTotalExp1 = "" : SubTotalExp2 = "" : Total1Ref = "" : Total2Ref = ""
            fnt1 = New System.Drawing.Font("Arial", 9)
            fnt2 = New System.Drawing.Font("Arial", 8)
            TotFont1 = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
            TotFont2 = New System.Drawing.Font("Arial", 8)
            fontcolor1 = Color.Black : fontcolor2 = Color.Black
            sfx1 = ContentAlignment.MiddleCenter : sfx2 = ContentAlignment.MiddleCenter
            TotAlign1 = ContentAlignment.MiddleCenter : TotAlign2 = ContentAlignment.MiddleCenter
            ' As with ReportDetail, a new column already calls into the designer from its setters
            ' until this flag is cleared.
            AllowUiUpdate = True
        End Sub

        ''' <summary>
        ''' A shallow copy: strings, Padding, alignment and other value fields are duplicated, while
        ''' Font objects are shared with the original. AllowUiUpdate and dw are carried over as they
        ''' are.
        ''' </summary>
        Function Copy() As RCColumn
            Return DirectCast(Me.MemberwiseClone(), RCColumn)
        End Function

        <Category("Text 1")> _
        Public Property DataType1() As Dtype
            Get
                Return datType1
            End Get
            Set(value As Dtype)
                Store()
                datType1 = value
                Refresh()
            End Set
        End Property
        <Category("Text 2")> _
        Public Property DataType2() As Dtype
            Get
                Return datType2
            End Get
            Set(value As Dtype)
                Store()
                datType2 = value
                Refresh()
            End Set
        End Property

        <Category("Totals")> _
        Property EnableDualTotal() As Boolean
            Get
                Return DualTotal
            End Get
            Set(value As Boolean)
                Store()
                DualTotal = value
                Refresh()
            End Set
        End Property
        <Category("Totals")> _
        Property EnableBorder() As Boolean
            Get
                Return EnabBorder
            End Get
            Set(value As Boolean)
                Store()
                EnabBorder = value
                Refresh()
            End Set
        End Property
        <Category("Totals")> _
        Property EnableCondFormat() As Boolean
            Get
                Return condColor
            End Get
            Set(value As Boolean)
                Store()
                condColor = value
                Refresh()
            End Set
        End Property
        ''' <summary>
        ''' This setter runs Store but not Refresh, so changing the reference does not repaint the
        ''' preview. The same holds for the paddings, total and subtotal fields, data fields and the
        ''' other condition references below.
        ''' </summary>
        <Category("Totals"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Property CondReference() As String
            Get
                Return ref
            End Get
            Set(value As String)
                Store()
                ref = value
            End Set
        End Property
        <Category("Totals")> _
        Property EnableTotal() As Boolean
            Get
                Return Totals
            End Get
            Set(value As Boolean)
                Store()
                Totals = value
                Refresh()
            End Set
        End Property
        <Category("Totals")> _
        Property ColumnSpan() As Integer
            Get
                Return span
            End Get
            Set(value As Integer)
                Store()
                ' Zero or negative spans are stored as 1. For example, setting −3 gives a span of
                ' 1.
                If value < 1 Then span = 1 Else span = value
                Refresh()
            End Set
        End Property
        <Category("Total 1")> _
        Public Property Total1Font() As System.Drawing.Font
            Get
                Return TotFont1
            End Get
            Set(ByVal Value As System.Drawing.Font)
                Store()
                TotFont1 = Value
                Refresh()
            End Set
        End Property

        <Category("Total 2")> _
   Public Property Total2Font() As System.Drawing.Font
            Get
                Return TotFont2
            End Get
            Set(ByVal Value As System.Drawing.Font)
                Store()
                TotFont2 = Value
                Refresh()
            End Set
        End Property
        <Category("Total 1")> _
       Public Property Total1Align() As ContentAlignment
            Get
                Return TotAlign1
            End Get
            Set(ByVal Value As ContentAlignment)
                Store()
                TotAlign1 = Value
                Refresh()
            End Set
        End Property

        <Category("Total 2")> _
        Public Property Total2Align() As ContentAlignment
            Get
                Return TotAlign2
            End Get
            Set(ByVal Value As ContentAlignment)
                Store()
                TotAlign2 = Value
                Refresh()
            End Set
        End Property

        <Category("Total 1")> _
        Public Property Total1Padding() As Padding
            Get
                Return tpad1
            End Get
            Set(ByVal Value As Padding)
                Store()
                tpad1 = Value
            End Set
        End Property
        <Category("Total 2")> _
        Public Property Total2Padding() As Padding
            Get
                Return tpad2
            End Get
            Set(ByVal Value As Padding)
                Store()
                tpad2 = Value
            End Set
        End Property
        <Category("Total 1"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Total1Field() As String
            Get
                Return TotalExp1
            End Get
            Set(ByVal Value As String)
                Store()
                TotalExp1 = Value
            End Set
        End Property
        <Category("Total 2"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Total2Field() As String
            Get
                Return TotalExp2
            End Get
            Set(ByVal Value As String)
                Store()
                TotalExp2 = Value
            End Set
        End Property
        <Category("Total 1"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
           Public Property SubTotal1Field() As String
            Get
                Return SubTotalExp1
            End Get
            Set(ByVal Value As String)
                Store()
                SubTotalExp1 = Value
            End Set
        End Property
        <Category("Total 2"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property SubTotal2Field() As String
            Get
                Return SubTotalExp2
            End Get
            Set(ByVal Value As String)
                Store()
                SubTotalExp2 = Value
            End Set
        End Property
        <Category("Text 1")> _
           Public Property Text1Font() As System.Drawing.Font
            Get
                Return fnt1
            End Get
            Set(ByVal Value As System.Drawing.Font)
                Store()
                fnt1 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 2")> _
      Public Property Text2Font() As System.Drawing.Font
            Get
                Return fnt2
            End Get
            Set(ByVal Value As System.Drawing.Font)
                Store()
                fnt2 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
         Public Property AutoFitText1() As Boolean
            Get
                Return fitTxt1
            End Get
            Set(ByVal Value As Boolean)
                Store()
                fitTxt1 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 2")> _
         Public Property AutoFitText2() As Boolean
            Get
                Return fitTxt2
            End Get
            Set(ByVal Value As Boolean)
                Store()
                fitTxt2 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
            Public Property TextTransform1() As Shape.TxtTransform
            Get
                Return txtTransform1
            End Get
            Set(ByVal Value As Shape.TxtTransform)
                Store()
                txtTransform1 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 2")> _
         Public Property TextTransform2() As Shape.TxtTransform
            Get
                Return txtTransform2
            End Get
            Set(ByVal Value As Shape.TxtTransform)
                Store()
                txtTransform2 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
         Public Property Font1Color() As Color
            Get
                Return fontcolor1
            End Get
            Set(ByVal Value As Color)
                Store()
                fontcolor1 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 2")> _
            Public Property Font2Color() As Color
            Get
                Return fontcolor2
            End Get
            Set(ByVal Value As Color)
                Store()
                fontcolor2 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
        Property CondFormat1() As Boolean
            Get
                Return condColor1
            End Get
            Set(value As Boolean)
                Store()
                condColor1 = value
                Refresh()
            End Set
        End Property

        <Category("Text 1"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Property CondRef1() As String
            Get
                Return ref1
            End Get
            Set(value As String)
                Store()
                ref1 = value
            End Set
        End Property
        <Category("Text 2")> _
        Property CondFormat2() As Boolean
            Get
                Return condColor2
            End Get
            Set(value As Boolean)
                Store()
                condColor2 = value
                Refresh()
            End Set
        End Property
        <Category("Total 1")> _
      Property Total1CondFormat() As Boolean
            Get
                Return Total1condColor
            End Get
            Set(value As Boolean)
                Store()
                Total1condColor = value
                Refresh()
            End Set
        End Property
        <Category("Total 2")> _
        Property Total2CondFormat() As Boolean
            Get
                Return Total2condColor
            End Get
            Set(value As Boolean)
                Store()
                Total2condColor = value
                Refresh()
            End Set
        End Property


        <Category("Text 2"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
          Property CondRef2() As String
            Get
                Return ref2
            End Get
            Set(value As String)
                Store()
                ref2 = value
            End Set
        End Property
        <Category("Total 1"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
          Property Total1CondRef() As String
            Get
                Return Total1Ref
            End Get
            Set(value As String)
                Store()
                Total1Ref = value
            End Set
        End Property
        <Category("Total 2"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Property Total2CondRef() As String
            Get
                Return Total2Ref
            End Get
            Set(value As String)
                Store()
                Total2Ref = value
            End Set
        End Property
        <Category("General")> _
        Public Property DualCaption() As Boolean
            Get
                DualCaption = douCaption
            End Get
            Set(ByVal Value As Boolean)
                Store()
                douCaption = Value
                Refresh()
            End Set
        End Property
        <Category("General")> _
          Public Property Visible() As Boolean
            Get
                Visible = seeable
            End Get
            Set(ByVal Value As Boolean)
                Store()
                seeable = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
        Public Property Padding1() As Padding
            Get
                Return pad1
            End Get
            Set(ByVal Value As Padding)
                Store()
                pad1 = Value
            End Set
        End Property
        <Category("Text 2")> _
        Public Property Padding2() As Padding
            Get
                Return pad2
            End Get
            Set(ByVal Value As Padding)
                Store()
                pad2 = Value
            End Set
        End Property
        <Category("Text 1"), TypeConverterAttribute(GetType(ColFieldListConverter))> _
        Public Property DataField1() As String
            Get
                Return sf1
            End Get
            Set(ByVal Value As String)
                Store()
                sf1 = Value
            End Set
        End Property

        <Category("Text 2"), TypeConverterAttribute(GetType(ColFieldListConverter))> _
          Public Property DataField2() As String
            Get
                Return sf2
            End Get
            Set(ByVal Value As String)
                Store()
                sf2 = Value
            End Set
        End Property
        <Category("General")> _
          Public Property Width() As Integer
            Get
                Return W
            End Get
            Set(ByVal Value As Integer)
                Store()
                ' Values of zero or less become 1. This keeps every visible column's share in
                ' CalculateWidths above zero.
                If Value > 0 Then
                    W = Value
                Else
                    W = 1
                End If
                Refresh()
            End Set
        End Property
        <Category("General")> _
         Public Property LineSpacing() As Integer
            Get
                Return lsp
            End Get
            Set(ByVal Value As Integer)
                Store()
                lsp = Value
                Refresh()
            End Set
        End Property

        <Category("Text 1"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property Caption1() As String
            Get
                Return Cap1
            End Get
            Set(ByVal Value As String)
                Store()
                Cap1 = Value
                Refresh()
            End Set
        End Property
        <Category("Text 1")> _
        Public Property TextAlign1() As ContentAlignment
            Get
                Return sfx1
            End Get
            Set(ByVal Value As ContentAlignment)
                Store()
                sfx1 = Value
                Refresh()
            End Set
        End Property

        <Category("Text 2"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))> _
              Public Property Caption2() As String
            Get
                Return Cap2
            End Get
            Set(ByVal Value As String)
                Store()
                Cap2 = Value
                Refresh()
            End Set
        End Property

        <Category("Text 2")> _
         Public Property TextAlign2() As ContentAlignment
            Get
                Return sfx2
            End Get
            Set(ByVal Value As ContentAlignment)
                Store()
                sfx2 = Value
                Refresh()
            End Set
        End Property
        ''' <summary>
        ''' Same lookup as ReportDetail.Store, but gated by this column's own AllowUiUpdate rather
        ''' than the owning table's flag.
        ''' </summary>
        Private Sub Store()
            If AllowUiUpdate Then
                Dim f As RCDesigner = My.Application.OpenForms("RCDesigner")
                f.Store()
            End If
        End Sub
        ''' <summary>
        ''' Repaints the designer preview through its picture box, gated by this column's
        ''' AllowUiUpdate.
        ''' </summary>
        Private Sub Refresh()
            If AllowUiUpdate Then
                Dim f As RCDesigner = My.Application.OpenForms("RCDesigner")
                f.pictureBox1.Invalidate()
            End If
        End Sub
        ''' <summary>
        ''' Value types offered for DataType1 and DataType2. The bracketed names let members share
        ''' their names with the matching .NET types.
        ''' </summary>
        Public Enum Dtype
            [String]
            [Int32]
            [Decimal]
            [Boolean]
            [Char]
            [DateTime]
        End Enum
    End Class
    ''' <summary>
    ''' Type converter attached to DataField1 and DataField2. It gives the property grid a dropdown
    ''' of known column names while still allowing free text.
    ''' </summary>
    Public Class ColFieldListConverter
        Inherits StringConverter

        ''' <summary>
        ''' Returning True tells the property grid to ask GetStandardValues for a dropdown list.
        ''' </summary>
        Public Overrides Function GetStandardValuesSupported(context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Builds a new StudentRC each time the list is requested and offers its GetColumnList
        ''' result as the choices. The context argument is not used.
        ''' </summary>
        Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
            Dim rc As New StudentRC(True)
            Return New TypeConverter.StandardValuesCollection(rc.GetColumnList)
        End Function

        ''' <summary>
        ''' False means the listed names are only suggestions, so a field name typed by hand is
        ''' still accepted.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(context As ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class
End Class
