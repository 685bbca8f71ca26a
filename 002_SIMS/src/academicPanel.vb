Imports System.Drawing.Printing

Partial Public Class academicPanel

    ''' <summary>
    ''' InitializeComponent must run before any control on the panel is used.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
End Class
