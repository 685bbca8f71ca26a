''' <summary>
''' Adds or edits one acadyears row. academic_year is kept as "YYYY-YYYY" or "YYYY/YYYY": the classes panel reads
''' its first four and last four characters.
''' </summary>
Public Partial Class Academic_Year_Add
    Public edit As Boolean = False
    Public id As Integer = 0
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Academic_Year_AddLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If edit Then
            Dim dt As DataTable = AcadTable("SELECT academic_year, year_start FROM acadyears WHERE id=@1", id)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("academic_year").ToString
                If IsDate(dt.Rows(0)("year_start")) Then dateTimePicker1.Value = CDate(dt.Rows(0)("year_start"))
            End If
        Else
            ' A new year follows the latest one: 2024-2025 gives 2025-2026.
            Dim y As Integer = Date.Today.Year, sep As String = "-"
            Dim last As String = Dlookup("MAX(academic_year)", "acadyears", "", False).ToString
            If last Like "####?####" Then
                y = CInt(last.Substring(5, 4))
                sep = last.Substring(4, 1)
            End If
            textBox1.Text = y & sep & (y + 1)
            dateTimePicker1.Value = New Date(y, 9, 1)
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim yr As String = textBox1.Text.Trim
        If Not yr Like "####[-/]####" Then
            MsgBox("Enter the academic year as YYYY-YYYY, e.g. 2024-2025", MsgBoxStyle.Critical)
            Exit Sub
        End If
        If AcadTable("SELECT id FROM acadyears WHERE academic_year=@1 AND id<>@2", yr, id).Rows.Count > 0 Then
            MsgBox("Academic year exists", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim q As String = "INSERT INTO acadyears (academic_year, year_start) VALUES (@1, @2)"
        If edit Then q = "UPDATE acadyears SET academic_year=@1, year_start=@2 WHERE id=@3"
        If AcadRun(q, yr, dateTimePicker1.Value.Date, id) Then
            OK = True
            ' A new year gets its class rows of the report card settings (and subject offers), as "All Years Report Settings" fills a year.
            If Not edit Then
                Using y As New YearsReport
                    y.populateClasses(CInt(AcadTable("SELECT id FROM acadyears WHERE academic_year=@1", yr).Rows(0)(0)))
                End Using
            End If
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
