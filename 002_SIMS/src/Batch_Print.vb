''' <summary>
''' Report cards of many classes at once: the classes ticked, the report type (sequence or exam,
''' terminal, annual) and the output folder; BatchProcessor prints every class to a PDF in
''' PrintDirectory\Term N.
''' </summary>
Public Partial Class Batch_Print
    ''' <summary>
    ''' Holds one "classes_id-series_id-streams_id" key per item of checkedListBox1, added in the
    ''' same order, so a checked index i is turned back into its class by keys(i).
    ''' </summary>
    Private keys As New List(Of String)

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Batch_PrintLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        ' The selected index is later passed unchanged to BatchProcessor.ReportType, so index 1 is
        ' the default report type.
        comboBox1.SelectedIndex = 1
        textBox1.Text = PrintDirectory
        Try
            ' Each class_series row of a visible class becomes one item, ticked by default. If the
            ' query fails, the items added so far stay and the message is shown.
            For Each r As DataRow In ParamTable("SELECT classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes_id=id) WHERE visible = true ORDER BY classes_id, series_id, streams_id").Rows
                keys.Add(r(0) & "-" & r(1) & "-" & r(2))
                checkedListBox1.Items.Add(Classname(r(0), r(1), r(2)), True)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Batch printing")
        End Try
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Using fd As New FolderBrowserDialog
            If fd.ShowDialog() = DialogResult.OK Then textBox1.Text = fd.SelectedPath
        End Using
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        ' Printing needs at least one ticked class and a folder. Otherwise the click does nothing.
        If checkedListBox1.CheckedIndices.Count = 0 OrElse textBox1.Text = "" Then Return
        ' The folder is written back to PrintDirectory, which the closing message also combines
        ' with "Term N".
        PrintDirectory = textBox1.Text
        Dim bp As New BatchProcessor
        bp.cList = New List(Of String)
        bp.StudentDT = New DataTable
        bp.StudentDT.Columns.Add("snum")
        bp.StudentDT.Columns.Add("selected", GetType(Boolean))
        ' The students of every ticked class go into one StudentDT, each marked selected. A
        ' student is listed when registered in that class for the current year and not deleted.
        For Each i As Integer In checkedListBox1.CheckedIndices
            bp.cList.Add(keys(i))
            ' A key such as "3-1-2" gives @p1=3, @p2=1 and @p3=2.
            Dim k() As String = keys(i).Split("-"c)
            For Each r As DataRow In ParamTable("SELECT students_snum FROM registration INNER JOIN students ON (snum=students_snum) WHERE del=0 AND acadyears_id=@p0 AND class_series_classes_id=@p1 AND class_series_series_id=@p2 AND class_series_streams_id=@p3", CurrentAcadYear, k(0), k(1), k(2)).Rows
                bp.StudentDT.Rows.Add(r(0), True)
            Next
        Next
        bp.ReportType = comboBox1.SelectedIndex
        bp.preview = False
        Cursor = Cursors.WaitCursor
        ' The wait cursor covers only the StartPrint call. The message appears only when the
        ' processor sets complete, and the form closes either way.
        bp.StartPrint()
        Cursor = Cursors.Default
        If bp.complete Then MsgBox("Report cards saved in " & IO.Path.Combine(PrintDirectory, "Term " & CurrentTerm))
        Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
