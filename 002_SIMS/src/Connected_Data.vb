''' <summary>
''' Lists the records of other tables that point at the record about to be deleted. ok turns True
''' only when nothing points at it and the user clicks Delete; the caller then deletes.
''' </summary>
Public Partial Class Connected_Data
    Public key As String = ""
    Public ok As Boolean = False
    Private kind As String

    ''' <summary>
    ''' Per kind: "label|table|column" entries that reference the record's id.
    ''' </summary>
    Private Shared ReadOnly refs As New Dictionary(Of String, String()) From {
        {"acad_years", {"Registrations|registration|acadyears_id", "Subjects offered|subject_offers|ay_id", "Subject teachers|class_teachers|acadyears_id", "Marks|results|registration_acadyears_id"}},
        {"sections", {"Classes|classes|sections_id", "Series|series|sections_id", "Subjects|subjects|sections_id", "Staff|staff|sections_id"}},
        {"classes", {"Classes (series/streams)|class_series|classes_id", "Subjects offered|subject_offers|classes_id", "Registrations|registration|class_series_classes_id"}},
        {"series", {"Classes|class_series|series_id", "Subjects offered|subject_offers|series_id"}},
        {"streams", {"Classes|class_series|streams_id"}},
        {"subject_types", {"Subjects offered|subject_offers|subject_type_id"}}}

    Public Sub New(kind As String)
        InitializeComponent()
        Me.kind = kind
    End Sub

    Sub Connected_DataLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Dim total As Integer = 0
        For Each r As String In refs(kind)
            Dim p() As String = r.Split("|"c)
            Dim n As Integer = CInt(AcadTable("SELECT COUNT(*) FROM " & p(1) & " WHERE " & p(2) & "=@1", key).Rows(0)(0))
            If n > 0 Then listView1.Items.Add(p(0)).SubItems.Add(n.ToString)
            total += n
        Next
        If total = 0 Then
            label1.Text = "No other record depends on this one. It can be deleted."
        Else
            label1.Text = total & " record(s) depend on this one. Remove them before deleting."
        End If
        button1.Enabled = (total = 0)
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ok = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
