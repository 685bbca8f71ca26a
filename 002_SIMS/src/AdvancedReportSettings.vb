''' <summary>
''' Look of the standard report card: pass and fail colours, subject font, watermark intensity, the
''' signature titles and the labels of the discipline box (English‡French, items separated by †).
''' </summary>
Public Partial Class AdvancedReportSettings
    ''' <summary>
    ''' Holds the chosen subject font until Button4Click stores it.
    ''' </summary>
    Private subjFont As Font

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub AdvancedReportSettingsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        ' An empty stored colour falls back to green for passes and red for fails.
        button1.BackColor = If(Passedcolorstring("") = "", Color.Green, ColorTranslator.FromHtml(Passedcolorstring("")))
        button2.BackColor = If(Failedcolorstring("") = "", Color.Red, ColorTranslator.FromHtml(Failedcolorstring("")))
        Try
            ' A stored font that stringToFont cannot read falls back to Arial 8.
            subjFont = stringToFont(SubjectFont(""))
        Catch ex As Exception
            subjFont = New Font("Arial", 8)
        End Try
        button3.Text = subjFont.Name & " " & subjFont.SizeInPoints
        ' The stored intensity is clamped to 0–255 before it is shown.
        numericUpDown1.Value = Math.Max(0, Math.Min(255, watermark_intensity("")))
        textBox1.Text = HeadTeacher("")
        textBox2.Text = ClassMasterTitle("")
        textBox3.Text = TRCDisciplinaryFields("")
    End Sub

    Public Sub ColourClick(sender As Object, e As EventArgs)
        Using cd As New ColorDialog
            ' Works on the button that raised the event, starting the dialog from its current
            ' colour.
            cd.Color = CType(sender, Button).BackColor
            If cd.ShowDialog() = DialogResult.OK Then CType(sender, Button).BackColor = cd.Color
        End Using
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Using fd As New FontDialog
            fd.Font = subjFont
            If fd.ShowDialog() = DialogResult.OK Then
                subjFont = fd.Font
                button3.Text = subjFont.Name & " " & subjFont.SizeInPoints
            End If
        End Using
    End Sub

    Public Sub Button4Click(sender As Object, e As EventArgs)
        ' The same functions that were read with "" in the load are called here with the new
        ' values.
        Passedcolorstring(ColorTranslator.ToHtml(button1.BackColor))
        Failedcolorstring(ColorTranslator.ToHtml(button2.BackColor))
        SubjectFont(fontToString(subjFont))
        watermark_intensity(CStr(numericUpDown1.Value))
        ' A blank text box leaves the stored title or labels unchanged.
        If textBox1.Text <> "" Then HeadTeacher(textBox1.Text)
        If textBox2.Text <> "" Then ClassMasterTitle(textBox2.Text)
        If textBox3.Text <> "" Then TRCDisciplinaryFields(textBox3.Text)
        Close()
    End Sub
End Class
