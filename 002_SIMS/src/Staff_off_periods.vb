''' <summary>
''' The periods a member of staff is off on the days he otherwise works. wd holds one entry per
''' working day ("d" &amp; day_id); its value lists the ids of his periods off that day, joined by ","
''' (never "-", which separates the days in staff.off_days).
''' </summary>
Public Partial Class Staff_off_periods
    Public StaffName As String = ""
    Public wd As Dictionary(Of String, String)
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Staff_off_periodsLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = StaffName
        For Each key As String In wd.Keys
            Dim off() As String = wd(key).Split(","c)
            For Each r As DataRow In AcadTable("SELECT DISTINCT dd, p.id, pp FROM weekdays w INNER JOIN periods p ON (p.tt_profiles_id=w.tt_profiles_id) WHERE w.day_id=@1 AND NOT p.break ORDER BY p.time_start", key.Substring(1)).Rows
                dataGridView1.Rows.Add(off.Contains(r("id").ToString), r("dd").ToString, r("pp").ToString, key & "|" & r("id"))
            Next
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        For Each key As String In wd.Keys.ToList
            Dim ids As New List(Of String)
            For Each r As DataGridViewRow In dataGridView1.Rows
                Dim k() As String = CStr(r.Cells(3).Value).Split("|"c)
                If k(0) = key AndAlso CBool(r.Cells(0).Value) Then ids.Add(k(1))
            Next
            wd(key) = String.Join(",", ids)
        Next
        OK = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
