' On load, hosts a new TimeTableControl filling panel1 and calls PopulateTT to fill it.
Imports System
Imports System.Windows.Forms

Public Partial Class TTForm
    Public Sub New()
        InitializeComponent()
    End Sub

    Sub TTFormLoad(sender As Object, e As EventArgs)
        Dim h As New TimeTableControl
        panel1.Controls.Add(h)
        h.Dock = DockStyle.Fill
        h.PopulateTT()
    End Sub
End Class
