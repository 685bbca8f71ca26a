' Defines a shape item that defaults to a rectangle over the given bounds, and exposes its shape
' kind and corner radius under the Appearance category with Refresh called after each change.
Imports System.ComponentModel

Public Class shapeItem : Inherits Iitem


    Sub New(R As Rectangle)
        ItemType = "Shape"
        Drawshape = SType.Rectangle
        Rec = R
    End Sub
    Sub New(x As Integer, y As Integer, w As Integer, h As Integer)
        ' Chains to the Rectangle constructor so the item type, default shape and bounds are set
        ' in one place.
        Me.New(New Rectangle(x, y, w, h))
    End Sub
    <Category("Appearance")> Public Property ShapeType As SType
        Get
            Return Drawshape
        End Get
        Set(value As SType)
            Drawshape = value
            Refresh()
        End Set
    End Property

    <Category("Appearance")> Public Property BorderRadius As Integer
        Get
            Return BorderRad

        End Get
        Set(value As Integer)
            BorderRad = value
            Refresh()
        End Set
    End Property


End Class
