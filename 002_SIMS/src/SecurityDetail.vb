''' <summary>
''' Container whose Controls collection SecurityTemplate fills with securityItem rows.
''' </summary>
Public Class SecurityDetail
    Public Sub SecurityDetailLoad(sender As Object, e As EventArgs)
    End Sub
End Class
