''' <summary>
''' Sends the report cards of one class online: the class's report window generates them and
''' uploads them (StudentSelect's "Upload Online"); this window shows where the upload stands.
''' </summary>
Public Partial Class ReportCardSending
    Public cls, ser, strm As Integer

    Sub New()
        InitializeComponent()
    End Sub

    Sub ReportCardSendingLoad(sender As Object, e As EventArgs)
        FormStyle(Me, "")
        label1.Text = "Report cards of " & Classname(cls, ser, strm)
        comboBox1.SelectedIndex = 1
    End Sub

    ''' <summary>The state kept in the meta file StudentSelect.generate and UploadReportCards write.</summary>
    Sub ShowState(sender As Object, e As EventArgs)
        Dim cseq As Integer = If(comboBox1.SelectedIndex = 1, 0, CurrentSeq)
        ' The report window ranks, and names its files, by the class's ranking level (1 class, 2 series).
        Dim level As Integer = ReportSettingsData("rankmode", cls, 3)
        Dim mfn As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SIMS\reports\" & OnlineCode & "\" &
            String.Format("{0}_{1}_{2}_{3}_{4}_{5}_meta.json", CurrentAcadYear, CurrentTerm, cls, If(level = 1, 0, ser), If(level < 3, 0, strm), cseq)
        If Not IO.File.Exists(mfn) Then
            label2.Text = "Not generated yet"
            Exit Sub
        End If
        Dim m As Hashtable = (New JSON3).Decode(IO.File.ReadAllText(mfn))
        label2.Text = "Generated on " & m("gdate")
        If m.ContainsKey("complete") AndAlso m("complete") = 1 Then
            label2.Text &= vbCrLf & "Uploaded"
        ElseIf m.ContainsKey("upos") Then
            label2.Text &= vbCrLf & "Upload stopped before part " & m("upos")
        Else
            label2.Text &= vbCrLf & "Not uploaded"
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim d As New StudentSelect(True)
        d.BackColor = BackColor
        d.cls = cls
        d.ser = ser
        d.strm = strm
        d.ReportType = comboBox1.SelectedIndex
        d.Show(Me)
        d.Button9Click(Nothing, Nothing)
        d.Close()
        d.Dispose()
        ShowState(Nothing, Nothing)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
