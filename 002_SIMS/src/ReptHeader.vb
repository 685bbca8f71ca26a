''' <summary>
''' Reads and writes RS.HeaderHeight in the same way as the footer wrapper, and calls the open
''' RCDesigner form only while AllowUiUpdate is True, so setting it False lets code change heights
''' without touching the form.
''' </summary>
Public Class ReptHeader
    Public Nm As String = "Report Header"
    Public AllowUiUpdate As Boolean = True
    Private RS As RCStructure
    Public Sub New(ByRef Rstructure As RCStructure)
        RS = Rstructure
    End Sub
    Public Property Height As Integer
        Get
            Return RS.HeaderHeight
        End Get
        Set(ByVal value As Integer)
            ' The designer's Store comes before the change, SetHeights recomputes after it, and
            ' SetPaper(False) runs last.
            Store()
            RS.HeaderHeight = value
            RS.SetHeights()
            Refresh()
        End Set
    End Property
    Private Sub Store()
        If AllowUiUpdate Then
            Dim RCD As RCDesigner
            RCD = My.Application.OpenForms("RCDesigner")
            RCD.Store()
        End If
    End Sub
    Private Sub Refresh()
        If AllowUiUpdate Then
            Dim RCD As RCDesigner
            RCD = My.Application.OpenForms("RCDesigner")
            RCD.SetPaper(False)
        End If
    End Sub
End Class
