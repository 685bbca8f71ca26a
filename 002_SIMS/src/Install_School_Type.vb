''' <summary>
''' Step 0 of Install_form: the kind of school (single or multi stream) and whether it has one or two
''' sections. Both are handed to the host, then the sections step is shown.
''' </summary>
Public Class Install_School_Type

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim host As Install_form = CType(FindForm(), Install_form)
        host.schoolType = radioButton1.Checked
        host.sectioningType = If(radioButton4.Checked, 2, 1)
        host.Switch(1)
    End Sub

End Class
