''' <summary>
''' Exports a teacher's class lists (one sheet per class and subject taught) to a workbook that
''' ImportWorkbook reads back once the marks are typed in (DBmodule.Workbook).
''' </summary>
Public Class Exporting_Booklet
    Public Tid As String = ""

    Sub Exporting_BookletLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = Tid & "  " & Dlookup("tname", "staff", "tnum='" & Tid.Replace("'", "''") & "'", False)
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim sd As New SaveFileDialog
        sd.Filter = "Excel Files (*.xlsx)|*.xlsx"
        sd.DefaultExt = ".xlsx"
        sd.FileName = SanitizeFilename(Tid & "_" & Dlookup("tname", "staff", "tnum='" & Tid.Replace("'", "''") & "'", False)) & ".xlsx"
        If sd.ShowDialog(Me) = DialogResult.OK Then
            If Workbook(Tid, sd.FileName, False) Then
                MessageBox.Show(IIf(lng = "en", "Workbook exported to ", "Classeur exporté vers ") & sd.FileName)
                Me.Close()
            End If
        End If
        sd.Dispose()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
