' Defines the static text box, shape code 3, starting borderless with the text "Text", whose
' setters write the shared Shape text fields in the same store, assign and refresh order as the
' other shapes.
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class TextShape
    Inherits RectangleShape
    Public Sub New()
        MyBase.New(3, "Textbox")
        ' Shape's constructor gives a border width of 1, so text boxes start with none.
        Border_Width = 0
        txt = "Text"
    End Sub
    ''' <summary>
    ''' The multiline editor lets the text hold line breaks typed in the property grid.
    ''' </summary>
    <[Category]("Appearance"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
    Public Overloads Property Text As String
        Get
            Return txt
        End Get
        Set(ByVal Value As String)
            Store()
            txt = Value
            Refresh()
        End Set
    End Property

    <Category("Appearance")>
    Public Overloads Property TextAlign As ContentAlignment
        Get
            Return TxtAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Store()
            TxtAlign = Value
            Refresh()
        End Set
    End Property

    <Category("Appearance")>
    Public Property TextTransform As TxtTransform
        Get
            Return TxtCaseMode
        End Get
        Set(ByVal Value As TxtTransform)
            Store()
            TxtCaseMode = Value
            Refresh()
        End Set
    End Property


    ''' <summary>
    ''' TxtPadding has no initializer in Shape, so it starts at zero on every side.
    ''' </summary>
    <Category("Appearance")>
    Public Overloads Property TextPadding As Padding
        Get
            Return TxtPadding
        End Get
        Set(ByVal Value As Padding)
            Store()
            TxtPadding = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Starts as Arial 10, set by Shape's constructor.
    ''' </summary>
    <Category("Appearance")>
    Public Overloads Property Font As Font
        Get
            Return TxtFont
        End Get
        Set(ByVal Value As Font)
            Store()
            TxtFont = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Starts black, from Shape's constructor.
    ''' </summary>
    <Category("Appearance")>
    Public Overloads Property FontColor As Color
        Get
            Return TxtColor
        End Get
        Set(ByVal Value As Color)
            Store()
            TxtColor = Value
            Refresh()
        End Set
    End Property
End Class
