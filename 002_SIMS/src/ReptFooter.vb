''' <summary>
''' Reads and writes the footer height kept in the shared RCStructure, and while AllowUiUpdate is
''' True it ties each change to the open RCDesigner form, looked up by name.
''' </summary>
Public Class ReptFooter
    Public Nm As String = "Report Footer"
    Public AllowUiUpdate As Boolean = True
    Private RS As RCStructure
    Public Sub New(ByRef Rstructure As RCStructure)
        RS = Rstructure
    End Sub
    Public Property Height As Integer
        Get
            Return RS.FooterHeight
        End Get
        Set(ByVal value As Integer)
            ' The designer's Store runs before the new value is written, and SetHeights and the
            ' designer's SetPaper(False) follow in that order.
            Store()
            RS.FooterHeight = value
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
