' Defines the oval element, shape code 2, adding a background color setter that stores, writes
' Background_color and repaints.
Imports System.ComponentModel
Public Class OvalShape
    Inherits Shape
    Public Sub New()
        MyBase.New(2, "Oval")
    End Sub
    <[Category]("Appearance")>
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


End Class
