' Defines the plain picture element, shape code 4, a 100 by 100 rectangle holding an Image chosen
' in the property grid.
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class ImageShape
    Inherits RectangleShape
    Public Sub New()
        MyBase.New(4, "Image")
        rec.Size = New Size(100, 100)
    End Sub
    <DefaultValue(GetType(Image), Nothing), [Category]("Appearance")>
    Public Overloads Property Image As Image
        Get
            Return Img
        End Get
        Set(ByVal Value As Image)
            Store()
            Img = Value
            Refresh()
        End Set
    End Property


End Class
