Imports System.Drawing.Design
Public Class GradeBox
    Inherits RectangleShape
    ''' <summary>
    ''' Public field. Assigning it directly, or editing the list's items, skips Store and Refresh.
    ''' </summary>
    Public gradeColumn As List(Of GradeTableColumn)

    ''' <summary>
    ''' A new grade table shows the range, grade and remark columns of the grading table.
    ''' </summary>
    Public Sub New()
        MyBase.New(7, "Grade Table")
        rec.Size = New Size(300, 120)
        gradeColumn = New List(Of GradeTableColumn) From {New GradeTableColumn("Range", "range"), New GradeTableColumn("Grade", "grade"), New GradeTableColumn("Remark", "remark_" & lng)}
    End Sub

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
