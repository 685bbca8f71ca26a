''' <summary>
''' The grid is public so the caller can fill it.
''' </summary>
Public Class ViewDatatable
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
