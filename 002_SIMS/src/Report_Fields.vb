''' <summary>
''' Which fields the standard report card prints (the settings read by StudentSelect and
''' ReportCards). For the sequence card (seq) only the ones it reads are offered.
''' </summary>
Public Partial Class Report_Fields
    Public seq As Boolean = False
    Public cls As Integer
    ''' <summary>
    ''' Each accessor reads its setting when passed "" and writes it when passed "True" or "False";
    ''' its index matches the checked list item it was added with.
    ''' </summary>
    Private fields As New List(Of Func(Of String, Object))

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub AddField(caption As String, setting As Func(Of String, Object))
        fields.Add(setting)
        ' The item starts checked according to the current stored value.
        checkedListBox1.Items.Add(caption, CBool(setting("")))
    End Sub

    Public Sub Report_FieldsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        Text = "Report card fields - " & Classname(cls)
        AddField("Teacher's remarks per subject", AddressOf AutoRemarks)
        AddField("Long school name", AddressOf Use_Long_name)
        AddField("Date of birth", AddressOf PrintDOB_On_Report)
        ' The sequence card offers only the first three fields, so fields and the list hold three
        ' entries.
        If seq Then Return
        AddField("Student photo", AddressOf DisplayPhoto)
        AddField("Annual average", AddressOf DisplayAA)
        AddField("Fee balance", AddressOf DisplayFeeBalance)
        AddField("Number of subjects passed", AddressOf TerminalSubjectsCount)
        AddField("Teacher under the subject", AddressOf TeacherUnderSubject)
        AddField("Class master's signature", AddressOf ClassMasterSignature)
        AddField("Exam marks as percentage", AddressOf Display_Exam_as_percentage)
        AddField("Full class name", AddressOf FullclassnameInReport)
        AddField("Annual decision", AddressOf AnnualDecission)
        AddField("Enrolment", AddressOf Enrolment)
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        For i As Integer = 0 To fields.Count - 1
            ' Every field is written back, checked or not, as the string form of its check state,
            ' matched to the list by index.
            fields(i)(CStr(checkedListBox1.GetItemChecked(i)))
        Next
        Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        Close()
    End Sub
End Class
