''' <summary>
''' Step 3 of Install_form: shows the choices, then Finish has the host queue its statements in
''' QueryList (run by the caller), sets OK and closes the wizard.
''' </summary>
Public Class Install_finalizing

    ''' <summary>
    ''' The summary is rebuilt each time the step becomes visible, so going back and changing
    ''' choices is reflected. Hiding the step returns at once.
    ''' </summary>
    Sub Install_finalizingVisibleChanged(sender As Object, e As EventArgs)
        If Not Visible Then Return
        Dim host As Install_form = CType(FindForm(), Install_form)
        Dim sb As New Text.StringBuilder
        sb.AppendLine(If(host.schoolType, "Single stream school", "Multi-stream school"))
        ' secs and sectionIDs are parallel lists, so index s gives both the section's label and
        ' its pool id.
        For s As Integer = 0 To host.sectionIDs.Count - 1
            sb.AppendLine()
            sb.AppendLine(host.secs(s) & ":")
            For Each t As String In host.Trades
                ' Trades keys look like "sectionId-seriesId". Matching on the id plus "-" keeps
                ' section 1 from picking up keys of section 12.
                If t.StartsWith(host.sectionIDs(s) & "-") Then
                    ' The text after the first "-" is the series id, so "2-15" queries series 15.
                    Dim DT As DataTable = host.GetPoolData("SELECT fullname FROM series WHERE id=" & t.Substring(t.IndexOf("-") + 1))
                    If DT.Rows.Count > 0 Then sb.AppendLine("    " & DT.Rows(0)(0).ToString)
                End If
            Next
        Next
        textBox1.Text = sb.ToString
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        CType(FindForm(), Install_form).Switch(2)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Dim host As Install_form = CType(FindForm(), Install_form)
        ' Both buttons are disabled while Finish runs so a second click cannot queue the
        ' statements twice. Finally restores them whatever the outcome.
        button1.Enabled = False
        button2.Enabled = False
        Cursor = Cursors.WaitCursor
        Try
            host.Finish()
            host.OK = True
            host.Close()
        Catch ex As Exception
            ' On failure the host's working flag is cleared and the wizard stays open, so the user
            ' can go back or try again.
            host.working = False
            MessageBox.Show(ex.Message, "Installation error")
        Finally
            Cursor = Cursors.Default
            button1.Enabled = True
            button2.Enabled = True
        End Try
    End Sub

End Class
