''' <summary>
''' Adds (id = 0) or edits a period of timetable profile p: its label (pp), start time and
''' whether it is a break.
''' </summary>
Public Partial Class Add_Period
    ''' <summary>
    ''' p is the timetable profile a new period joins; id &gt; 0 edits that period instead.
    ''' </summary>
    Public p As Integer = 0
    Public id As Integer = 0
    Public ok As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Add_PeriodLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        dateTimePicker1.CustomFormat = "HH:mm"
        dateTimePicker1.Format = DateTimePickerFormat.Custom
        ' A new period starts at 07:30.
        dateTimePicker1.Value = Date.Today.AddHours(7.5)
        If id > 0 Then
            Dim dt As DataTable = AcadTable("SELECT pp, time_start, break FROM periods WHERE id=@1", id)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("pp").ToString
                ' time_start is used only when it arrives as a TimeSpan; otherwise 07:30 stays.
                If TypeOf dt.Rows(0)("time_start") Is TimeSpan Then dateTimePicker1.Value = Date.Today.Add(CType(dt.Rows(0)("time_start"), TimeSpan))
                checkBox1.Checked = CBool(dt.Rows(0)("break"))
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' A blank label takes the start time, e.g. "08:15".
        If textBox1.Text.Trim = "" Then textBox1.Text = dateTimePicker1.Value.ToString("HH:mm")
        Dim q As String = "INSERT INTO periods (pp, time_start, break, tt_profiles_id) VALUES (@1, @2, @3, @4)"
        If id > 0 Then q = "UPDATE periods SET pp=@1, time_start=@2, break=@3 WHERE id=@5"
        ' All five values go to both statements: INSERT uses @1 to @4 and UPDATE uses @1 to @3 and
        ' @5, so p does not change an edited period.
        If AcadRun(q, textBox1.Text.Trim, dateTimePicker1.Value.TimeOfDay, checkBox1.Checked, p, id) Then
            ok = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
