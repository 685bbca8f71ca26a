''' <summary>
''' Prints the master sheets of several classes in one go. rType is the kind of sheet (1 sequence,
''' 2 term, 3 annual, 6 annual per subject). Each sheet follows its class's ranking level, so a
''' class ranked as a whole prints once for all its streams. With "PDF files" ticked the sheets go
''' straight to PDF files under the print directory (MasterSheet.BatchPDF); otherwise each is previewed.
''' </summary>
Public Class MasterSheetBatch
    Public rType As Integer = 2
    Private keys As New List(Of Integer())

    Sub MasterSheetBatchLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Select Case rType
            Case 1 : Me.Text = "Sequence Master Sheets"
            Case 3, 6 : Me.Text = "Annual Master Sheets"
            Case Else : Me.Text = "Terminal Master Sheets"
        End Select
        Dim dt As DataTable = getdatatable("SELECT classes_id, series_id, streams_id FROM class_series INNER JOIN classes ON (classes.id = classes_id) WHERE sections_id = " & sch & " ORDER BY level, classes_id, series_id, streams_id", "", True, 0)
        For Each r As DataRow In dt.Rows
            keys.Add(New Integer() {CInt(r(0)), CInt(r(1)), CInt(r(2))})
            checkedListBox1.Items.Add(Classname(CInt(r(0)), CInt(r(1)), CInt(r(2))))
        Next
    End Sub

    Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)
        For i = 0 To checkedListBox1.Items.Count - 1
            checkedListBox1.SetItemChecked(i, checkBox1.Checked)
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim done As New List(Of String)
        For Each i As Integer In checkedListBox1.CheckedIndices
            Dim k() As Integer = keys(i)
            Dim rl As Integer = CInt(Val(ReportSettingsData("rankmode", k(0), 3)))
            Dim key As String = k(0) & If(rl >= 2, "-" & k(1), "") & If(rl >= 3, "-" & k(2), "")
            If done.Contains(key) Then Continue For
            done.Add(key)
            Try
                Using m As New MasterSheet
                    m.cls = k(0) : m.ser = k(1) : m.strm = k(2)
                    m.seq = (rType = 1)
                    m.ann = (rType = 3 Or rType = 6)
                    m.preview = True
                    m.BatchPDF = If(checkBox2.Checked, 1, 0)
                    m.PrintMasterSheet(rl)
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, checkedListBox1.Items(i).ToString)
            End Try
        Next
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
