''' <summary>
''' Adds (ssid "") or edits a sub-subject of a class's subject: its name, periods per day and days
''' per week. A new ssid is taken above 100000, because class_teachers stores sub-subject ids in
''' the same column as subject ids.
''' </summary>
Public Partial Class AddSubSubject
    Public cls, ser, subj As Integer
    Public ssid As String = ""
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub AddSubSubjectLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        numericUpDown1.Value = 1
        numericUpDown2.Value = 1
        If ssid <> "" Then
            Dim dt As DataTable = AcadTable("SELECT ssname, ppd, dpw FROM sub_subject_offers WHERE ssid=@1", ssid)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("ssname").ToString
                numericUpDown1.Value = CInt(dt.Rows(0)("ppd"))
                numericUpDown2.Value = CInt(dt.Rows(0)("dpw"))
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid name", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim q As String = "INSERT INTO sub_subject_offers (ssid, ssname, cls, ser, subj, ppd, dpw) SELECT GREATEST(COALESCE(MAX(ssid), 0), 100000) + 1, @1, @2, @3, @4, @5, @6 FROM sub_subject_offers"
        If ssid <> "" Then q = "UPDATE sub_subject_offers SET ssname=@1, ppd=@5, dpw=@6 WHERE ssid=@7"
        If AcadRun(q, textBox1.Text.Trim, cls, ser, subj, CInt(numericUpDown1.Value), CInt(numericUpDown2.Value), ssid) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
