Imports System.Drawing.Design
Public Class GradeBox
    Inherits RectangleShape
    ''' <summary>
    ''' Public field. Assigning it directly, or editing the list's items, skips Store and Refresh.
    ''' </summary>
    Public gradeColumn As List(Of GradeTableColumn)

    Public Property Columns() As List(Of GradeTableColumn)
        Get
            Return gradeColumn
        End Get
        Set(ByVal value As List(Of GradeTableColumn))
            Store()
            gradeColumn = value
            Refresh()
        End Set
    End Property
End Class
