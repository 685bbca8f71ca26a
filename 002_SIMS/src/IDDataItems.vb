Imports System.ComponentModel

''' <summary>
''' ID card item showing a student field (TextData) drawn as text.
''' </summary>
Public Class DataLabel
    Inherits Iitem

    ''' <summary>
    ''' The ItemType tag and rectangle draw shape are set here. R becomes the item's bounds on the
    ''' card.
    ''' </summary>
    Sub New(R As Rectangle)
        ItemType = "DataLabel"
        Drawshape = SType.Rectangle
        Rec = R
    End Sub
    ''' <summary>
    ''' Convenience overload that builds the bounds rectangle from position and size.
    ''' </summary>
    Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
        Me.New(New Rectangle(x, y, w, h))
    End Sub

    ''' <summary>
    ''' The Category attributes group these properties in a property grid. Each setter stores the
    ''' value in the shared base field and calls Refresh so the item redraws at once.
    ''' </summary>
    <Category("Data")> _
    Public Property Field() As DField
        Get
            Return TextData
        End Get
        Set(ByVal value As DField)
            TextData = value
            Refresh()
        End Set
    End Property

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
    ''' ContentAlignment places the text inside the item's rectangle, for example TopLeft or
    ''' MiddleCenter.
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

''' <summary>
''' ID card item showing a student or school picture (ImageData), or the matricule / unique id
''' rendered as a barcode or QR code (RenderAs).
''' </summary>
Public Class DataImage
    Inherits Iitem

    ''' <summary>
    ''' Same setup as DataLabel, tagged "DataImage", with R as its bounds on the card.
    ''' </summary>
    Sub New(R As Rectangle)
        ItemType = "DataImage"
        Drawshape = SType.Rectangle
        Rec = R
    End Sub
    Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
        Me.New(New Rectangle(x, y, w, h))
    End Sub

    <Category("Data")> _
    Public Property Field() As ImField
        Get
            Return ImageData
        End Get
        Set(ByVal value As ImField)
            ImageData = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Chooses how ImageData is drawn. Setting it stores RenderAs and redraws.
    ''' </summary>
    <Category("Data")> _
    Public Property Render() As ImageMode
        Get
            Return RenderAs
        End Get
        Set(ByVal value As ImageMode)
            RenderAs = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Stored as given in BorderRad. No range is enforced here, and the item redraws after every
    ''' change.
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
