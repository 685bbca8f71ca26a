''' <summary>
''' Adds or edits one subject_type. textBox1 holds the name in the user's language; a new type gets
''' the same name in both languages and goes last in storder.
''' </summary>
Public Partial Class Add_subj_type
    Public edit As Boolean = False
    Public id As Object = 0
    Public ok As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Add_subj_typeLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid Subject type", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim col As String = If(lng = "fr", "type_fr", "type_en")
        Dim q As String = "INSERT INTO subject_type (type_en, type_fr, storder) SELECT @1, @1, COALESCE(MAX(storder), 0) + 1 FROM subject_type"
        If edit Then q = "UPDATE subject_type SET " & col & "=@1 WHERE id=@2"
        If AcadRun(q, textBox1.Text.Trim, id) Then
            ok = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
