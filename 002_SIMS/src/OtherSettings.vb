''' <summary>
''' Chooses the report card design of the section: the standard card, or the custom designs of
''' the class's template (CustomRC, which needs the designer enabled), and opens the templates.
''' </summary>
Public Partial Class OtherSettings
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub OtherSettingsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        checkBox1.Checked = EnableRCDesigner("")
        radioButton2.Checked = CustomRC("")
        radioButton1.Checked = Not radioButton2.Checked
        radioButton2.Enabled = checkBox1.Checked
    End Sub

    Public Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)
        radioButton2.Enabled = checkBox1.Checked
        If Not checkBox1.Checked Then radioButton1.Checked = True
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        EnableRCDesigner(CStr(checkBox1.Checked))
        CustomRC(CStr(radioButton2.Checked))
        Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Using f As New ReportTemplates
            f.ShowDialog(Me)
        End Using
    End Sub
End Class
