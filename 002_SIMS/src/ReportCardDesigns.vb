''' <summary>
''' The report designs of one template (reportcardtemplates.id = Template): each row opens
''' RCDesigner on its design id, which is the id StudentSelect prints with. Ids: (Template-1)*12 +
''' (term-1)*4 + 1, 2 (sequences), 3 (examination), 4 (term report); 1000+Template the annual report.
''' A missing design row is created, so the designer has a row to save into.
''' </summary>
Public Partial Class ReportCardDesigns
    Public Template As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The designs of the template: id, name and exm (term and slot digits).
    ''' </summary>
    Protected Overridable Function Designs() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("name")
        dt.Columns.Add("exm", GetType(Integer))
        Dim slots() As String = {"Sequence 1", "Sequence 2", "Examination", "Term report"}
        For term As Integer = 1 To 3
            For n As Integer = 1 To 4
                dt.Rows.Add((Template - 1) * 12 + (term - 1) * 4 + n, "Term " & term & " - " & slots(n - 1), term * 10 + n)
            Next
        Next
        dt.Rows.Add(1000 + Template, "Annual report", 0)
        Return dt
    End Function

    Public Sub ReportCardDesignsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        Text = "Report designs - " & Dlookup("tname", "reportcardtemplates", "id=" & Template, False)
        LoadData()
    End Sub

    Private Sub LoadData()
        dataGridView1.Rows.Clear()
        Try
            For Each r As DataRow In Designs().Rows
                If ParamTable("SELECT id FROM reportcarddesign WHERE id=@p0", r("id")).Rows.Count = 0 Then
                    ParamExec("INSERT INTO reportcarddesign (id, exm) VALUES (@p0, @p1)", r("id"), r("exm"))
                End If
                ParamExec("INSERT IGNORE INTO reportcardtemplatereports (tid, rid) VALUES (@p0, @p1)", Template, r("id"))
                Dim designed As Boolean = LoadReportCardDesign(r("id")) <> ""
                dataGridView1.Rows.Add(r("id"), r("name"), If(designed, "Designed", "Empty"), "Design")
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Report designs")
        End Try
    End Sub

    Public Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 3 Then Return
        Using f As New RCDesigner
            f.ReportID = dataGridView1.Rows(e.RowIndex).Cells(0).Value
            f.ShowDialog(Me)
        End Using
        LoadData()
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
