''' <summary>
''' Options asked before a master sheet: the ranking level of the class (classes.rankmode, which the
''' callers read right after: 1 class, 2 class and series, 3 class, series and stream) and the
''' title (lab; empty keeps the sheet's own). Pre-mock (mock 1) and mock (mock 2) sheets get their own title.
''' What the sheet shows and its font size are the master sheet settings MasterSheet reads (some per class).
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
    Private fields As New List(Of Func(Of String, Object))

    Private Sub AddField(caption As String, setting As Func(Of String, Object))
        fields.Add(setting)
        checkedListBox1.Items.Add(caption, CBool(setting("")))
    End Sub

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
        AddField("Student names", AddressOf MasterSheetShowNames)
        AddField("Date of birth", AddressOf MasterSheetShowDOB)
        AddField("Sex", AddressOf MasterSheetShowSex)
        AddField("Unique IDs for registration numbers", AddressOf ShowUniqueIDonDocs)
        AddField("Grades (this class)", Function(v) If(v = "", GradesInMastersheet(cls), GradesInMastersheet(cls, CBool(v))))
        AddField("Marks with the grades (this class)", Function(v) If(v = "", MarksInMastersheet(cls), MarksInMastersheet(cls, CBool(v))))
        AddField("Subjects passed (this class)", Function(v) CountSubjectsPassedOnMastersheet(cls, v))
        AddField("Teachers and signatures", AddressOf TeacherOnMastersheet)
        AddField("Summary table", AddressOf MasterSheetSummary)
        AddField("Averages and ranks on mock sheets", AddressOf MasterSheetShowAvg)
        AddField("Mock marks out of 100", AddressOf MockOnHundred)
        numericUpDown1.Value = Math.Max(numericUpDown1.Minimum, Math.Min(numericUpDown1.Maximum, CDec(MasterSheetFontsize(""))))
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim rl As Integer = comboBox1.SelectedIndex + 1
        If rl <> CInt(Val(ReportSettingsData("rankmode", cls, 3))) Then RankByx(cls, CStr(rl))
        lab = textBox1.Text.Trim
        For i As Integer = 0 To fields.Count - 1
            fields(i)(CStr(checkedListBox1.GetItemChecked(i)))
        Next
        MasterSheetFontsize(CStr(numericUpDown1.Value))
        OK = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
