' Defines the line element, shape code 0, whose Angle reports the degree field read-only.
Imports System.ComponentModel
Public Class LineShape
    Inherits Shape
    Public Sub New()
        MyBase.New(0, "Line")
    End Sub
    <Category("Layout")>
    Public ReadOnly Property Angle As Integer
        Get
            Return degree
        End Get
    End Property
End Class
