' Base class for every element on the designer canvas, holding the geometry, border, text, image
' and data-binding fields that subclasses expose as property-grid properties. The integer code
' passed to the constructor decides how many resize handles a shape has and whether UpdateHandles
' lays them out as a line's two end points or a box's eight. Setters call Store before changing a
' field and Refresh afterwards; size and radius changes also pass through AdjBR to keep corners
' inside the box.
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class Shape

    ''' <summary>
    ''' Sets the shape code (0 line, 1 rectangle, 2 oval, 3 text, 4 image, 5 bound text, 6 bound
    ''' image, 7 grade table), its name, the handle array and the default look of a new shape.
    ''' </summary>
    Protected Sub New(t As Integer, name As String)
        ShapeType = t
        Nm = name
        ' A line gets two handles (indexes 0 and 1), every other shape eight (0 to 7), matching
        ' what SetHandles fills.
        ReDim Handle(If(t = 0, 1, 7))
        ' Every shape starts 150 wide at the origin; a line has zero height, so it starts
        ' horizontal, and other shapes are 30 high.
        rec = New Rectangle(0, 0, 150, If(t = 0, 0, 30))
        Border_Width = 1
        Border_color = Color.Black
        Background_color = Color.Transparent
        Border_dashStyle = Drawing2D.DashStyle.Solid
        TxtFont = New Font("Arial", 10)
        TxtColor = Color.Black
        TxtAlign = ContentAlignment.MiddleLeft
    End Sub

    <Category("Layout")>
    Public Property BorderWidth As Integer
        Get
            Return Border_Width
        End Get
        Set(ByVal Value As Integer)
            Store()
            Border_Width = Value
            Refresh()
        End Set
    End Property

    <Category("Layout")>
    Public Property ShapeSize As Size
        Get
            Return rec.Size

        End Get
        Set(ByVal Value As Size)
            Store()
            rec.Size = Value
            ' Resizing can leave existing corner radii too large, so AdjBR clamps them to the new
            ' size.
            AdjBR()
            Refresh()
        End Set
    End Property

    <Category("Layout")>
    Public Property ShapeLocation As Point
        Get
            Return rec.Location
        End Get
        Set(ByVal Value As Point)
            Store()
            rec.Location = Value
            Refresh()
        End Set
    End Property


    <[Category]("Appearance")>
    Public Property LineColor As Color
        Get
            Return Border_color
        End Get
        Set(ByVal Value As Color)
            Store()
            Border_color = Value
            Refresh()
        End Set
    End Property


    <[Category]("Appearance")>
    Public Property LineDashStyle As Drawing2D.DashStyle
        Get
            Return Border_dashStyle
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            Store()
            Border_dashStyle = Value
            Refresh()
        End Set
    End Property



    ''' <summary>
    ''' Looks up the designer form by name among open forms and calls its Store; setters call this
    ''' before writing a field.
    ''' </summary>
    Public Sub Store()
        If AllowUiUpdate Then
            Dim mx As RCDesigner = My.Application.OpenForms.Item("RCDesigner")
            mx.Store()
        End If
    End Sub

    Public Sub Refresh()
        If AllowUiUpdate Then
            Dim mx As RCDesigner = My.Application.OpenForms.Item("RCDesigner")
            mx.pictureBox1.Invalidate()
        End If
    End Sub


    Public Nm As String
    Public ImgX As System.Drawing.Image
    Public RenderAs As ImageMode = ImageMode.Image
    Public StrX As String = ""
    Public ShapeType As Integer
    Public Border_Width As Integer
    Public Border_color As Color
    Public Border_Radius As Padding
    Public Border_dashStyle As Drawing2D.DashStyle
    Public rec As Rectangle
    Public TempRec As Rectangle
    Public Background_color As Color
    Public Handle() As Rectangle
    Public txt As String = ""
    Public TxtAlign As ContentAlignment
    Public TxtFont As Font
    Public TxtColor As Color
    Public TxtPadding As Padding
    Public TxtCaseMode As TxtTransform = TxtTransform.None
    Public Img As Image
    Public datfield As String = ""
    Public DatFormat As String = ""
    Public datType As Dtype = Dtype.String
    Public condform As Boolean = False
    Public Ref As String = ""
    Public degree As Integer = 0
    Public fitext As Boolean = False

    ''' <summary>
    ''' When False, Store and Refresh skip the designer form entirely.
    ''' </summary>
    Public AllowUiUpdate As Boolean = True

    Private Function HandleRec(pt As Point) As Rectangle
        ' A 6 by 6 square centred on pt, so (10, 20) gives X 7 and Y 17.
        Dim rx As New Rectangle(pt.X - 3, pt.Y - 3, 6, 6)
        Return rx
    End Function


    ''' <summary>
    ''' Scales Rx by zm, then places handles clockwise from the top-left corner: for Rx (10, 20,
    ''' 100, 30) and zm 1.5, zRec is (15, 30, 150, 45), handle 0 sits at (15, 30), handle 2 at (165,
    ''' 30), handle 4 at (165, 75), and handle 3's y of 52.5 is rounded to a whole pixel.
    ''' </summary>
    Public Sub SetHandles(Rx As Rectangle, Optional ISLine As Boolean = False, Optional zm As Single = 1.0F)
        Dim zRec As Rectangle = New Rectangle(zm * Rx.X, zm * Rx.Y, zm * Rx.Width, zm * Rx.Height)
        If ISLine Then
            Handle(0) = HandleRec(zRec.Location)
            ' A line's second handle sits at its location plus its size, the far end point.
            Handle(1) = HandleRec(New Point(zRec.Location.X + zRec.Width, zRec.Location.Y + zRec.Height))
        Else
            Handle(0) = HandleRec(zRec.Location)
            Handle(1) = HandleRec(New Point(zRec.Location.X + zRec.Width / 2, zRec.Location.Y))
            Handle(2) = HandleRec(New Point(zRec.Location.X + zRec.Width, zRec.Location.Y))
            Handle(3) = HandleRec(New Point(zRec.Location.X + zRec.Width, zRec.Location.Y + zRec.Height / 2))
            Handle(4) = HandleRec(New Point(zRec.Location.X + zRec.Width, zRec.Location.Y + zRec.Height))
            Handle(5) = HandleRec(New Point(zRec.Location.X + zRec.Width / 2, zRec.Location.Y + zRec.Height))
            Handle(6) = HandleRec(New Point(zRec.Location.X, zRec.Location.Y + zRec.Height))
            Handle(7) = HandleRec(New Point(zRec.Location.X, zRec.Location.Y + zRec.Height / 2))
        End If
    End Sub

    Public Sub UpdateHandles(Optional zm As Single = 1.0F)
        If ShapeType = 0 Then
            SetHandles(rec, True, zm)
        Else
            SetHandles(rec, zm:=zm)
        End If
    End Sub
    ''' <summary>
    ''' Render modes offered by BoundImageShape.ImageRenderMode; Image is the default held in
    ''' RenderAs.
    ''' </summary>
    Public Enum ImageMode
        Image
        Barcode_Code39
        Barcode_Code128
        Barcode_EAN13
        QR_Code
    End Enum
    Public Sub AdjBR()
        ' Each corner is checked against the width and then the height, so it ends up fitting
        ' both: with rec 100 by 30 and Left 20, 40 is not over 100 but is over 30, so Left becomes
        ' 30 / 2 - 1 = 14.
        If Border_Radius.Left * 2 > rec.Width Then
            Border_Radius.Left = rec.Width / 2 - 1
        End If
        If Border_Radius.Left * 2 > rec.Height Then
            Border_Radius.Left = rec.Height / 2 - 1
        End If

        If Border_Radius.Top * 2 > rec.Width Then
            Border_Radius.Top = rec.Width / 2 - 1
        End If
        If Border_Radius.Top * 2 > rec.Height Then
            Border_Radius.Top = rec.Height / 2 - 1
        End If

        If Border_Radius.Right * 2 > rec.Width Then
            Border_Radius.Right = rec.Width / 2 - 1
        End If
        If Border_Radius.Right * 2 > rec.Height Then
            Border_Radius.Right = rec.Height / 2 - 1
        End If

        If Border_Radius.Bottom * 2 > rec.Width Then
            Border_Radius.Bottom = rec.Width / 2 - 1
        End If
        If Border_Radius.Bottom * 2 > rec.Height Then
            Border_Radius.Bottom = rec.Height / 2 - 1
        End If
    End Sub

    Public Function Copy() As Shape
        ' MemberwiseClone makes a shallow copy, so reference fields such as Handle, TxtFont and
        ' Img are shared with the original while rec and the other structures are copied.
        Return Me.MemberwiseClone()

    End Function

    ''' <summary>
    ''' Value types offered by BoundTextShape.DataType; String is the default in datType.
    ''' </summary>
    Public Enum Dtype
        [String]
        Int32
        [Decimal]
        [Boolean]
        [Char]
        DateTime
    End Enum

    Public Enum TxtTransform
        None
        UpperCase
        LowerCase
    End Enum
End Class
