' Defines the bound text box, shape code 5 with no border, whose properties write the inherited
' Shape fields that describe how a data column's value is shown. Every setter uses the same order
' as the other shapes: Shape.Store is called while the old value is still in place, the field is
' assigned, then Shape.Refresh invalidates the designer canvas so it repaints.
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class BoundTextShape
    Inherits RectangleShape
    Public Sub New()
        MyBase.New(5, "Bound Textbox")
        ' Shape's constructor sets a border width of 1, so this bound text box starts without a
        ' border.
        Border_Width = 0
    End Sub

    ''' <summary>
    ''' The drop-down lists the column names of ColData, and because the list is not exclusive a
    ''' name outside it can also be typed.
    ''' </summary>
    <[Category]("Data"), TypeConverter(GetType(FieldListConverter))>
    Public Overloads Property DataField As String
        Get
            Return datfield
        End Get
        Set(ByVal Value As String)
            Store()
            datfield = Value
            Refresh()
        End Set
    End Property

    <[Category]("Appearance")>
    Public Overloads Property AutoFitText As Boolean
        Get
            Return fitext
        End Get
        Set(ByVal Value As Boolean)
            Store()
            fitext = Value
            Refresh()
        End Set
    End Property


    ''' <summary>
    ''' The multiline editor lets this string span several lines in the property grid.
    ''' </summary>
    <[Category]("Data"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
    Public Property CondRef As String
        Get
            Return Ref
        End Get
        Set(ByVal Value As String)
            Store()
            Ref = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Stored in condform next to CondRef and False until set.
    ''' </summary>
    <[Category]("Data")>
    Public Property CondFormat As Boolean
        Get
            Return condform
        End Get
        Set(ByVal Value As Boolean)
            Store()
            condform = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Dtype.String, the initializer of datType in Shape.
    ''' </summary>
    <[Category]("Data")>
    Public Property DataType As Dtype
        Get
            Return datType
        End Get
        Set(ByVal Value As Dtype)
            Store()
            datType = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Starts as MiddleLeft, the alignment Shape's constructor gives every shape.
    ''' </summary>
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

    <[Category]("Data"), Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
    Public Property DataFormat As String
        Get
            Return DatFormat
        End Get
        Set(ByVal Value As String)
            Store()
            DatFormat = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' TxtPadding has no initializer, so it starts as an all-zero Padding.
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
    ''' Writes TxtFont, which Shape's constructor sets to Arial 10.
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
