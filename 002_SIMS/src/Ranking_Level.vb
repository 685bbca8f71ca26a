''' <summary>
''' Options asked before a master sheet: the ranking level of the class (classes.rankmode, which the
''' callers read right after: 1 class, 2 class and series, 3 class, series and stream) and the
''' title (lab; empty keeps the sheet's own). Pre-mock (mock 1) and mock (mock 2) sheets get their own title.
''' </summary>
Public Class Ranking_Level
    Public Ann As Boolean = False
    Public seq As Boolean = False
    Public mock As Integer = 0
    Public Persubject As Boolean = False
    Public cls, ser, strm As Integer
    Public OK As Boolean = False
    Public lab As String = ""
    Public sb As Integer = 3

    Sub Ranking_LevelLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label4.Text = Classname(cls, ser, strm)
        comboBox1.Items.AddRange(New String() {"Class", "Class and series", "Class, series and stream"})
        Dim rl As Integer = CInt(Val(ReportSettingsData("rankmode", cls, 3)))
        comboBox1.SelectedIndex = If(rl >= 1 AndAlso rl <= 3, rl - 1, 2)
        Dim yr As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        If mock = 1 Then
            textBox1.Text = "PRE-MOCK EXAMINATION RESULTS    " & UCase(Classname(cls, ser, strm)) & "    " & yr
        ElseIf mock = 2 Then
            textBox1.Text = "MOCK EXAMINATION RESULTS    " & UCase(Classname(cls, ser, strm)) & "    " & yr
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim rl As Integer = comboBox1.SelectedIndex + 1
        If rl <> CInt(Val(ReportSettingsData("rankmode", cls, 3))) Then RankByx(cls, CStr(rl))
        lab = textBox1.Text.Trim
        OK = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
