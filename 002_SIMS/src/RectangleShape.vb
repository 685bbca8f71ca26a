' Defines the rectangle element, shape code 1, and is the base for the text, image, bound and
' grade-table shapes, which pass their own code through the protected constructor.
Imports System.ComponentModel
Public Class RectangleShape
    Inherits Shape
    Public Sub New()
        MyBase.New(1, "Rectangle")
    End Sub
    Protected Sub New(t As Integer, name As String)
        MyBase.New(t, name)
    End Sub
    <Category("Appearance")>
    Public Property BackColor As Color
        Get
            Return Background_color
        End Get
        Set(ByVal Value As Color)
            Store()
            Background_color = Value
            Refresh()
        End Set
    End Property

    <Category("Appearance")>
    Public Property BorderRadius As Padding
        Get
            Return Border_Radius
        End Get
        Set(ByVal Value As Padding)
            Store()
            Border_Radius = Value
            ' AdjBR runs after the new radius is stored, so any corner over half the width or
            ' height is clamped before repainting.
            AdjBR()
            Refresh()
        End Set
    End Property
End Class
