' Defines the bound image element: a 100 by 100 rectangle with shape code 6 that keeps a data
' column name and an ImageMode saying whether to draw it as a picture, a barcode or a QR code.
Imports System.ComponentModel
Public Class BoundImageShape
    Inherits RectangleShape
    Public Sub New()
        MyBase.New(6, "Bound Image")
        rec.Size = New Size(100, 100)
    End Sub

    <[Category]("Appearance")>
    Public Property ImageRenderMode As ImageMode
        Get
            Return RenderAs
        End Get
        Set(ByVal Value As ImageMode)
            Store()
            RenderAs = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' FieldListConverter offers the current column names as a drop-down but still accepts a typed
    ''' name.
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


End Class
