''' <summary>
''' Adds or edits one sections row (identifier, technical, specialities).
''' </summary>
Public Partial Class Sections_Add
    Public Edit As Boolean = False
    Public id As Integer = 0
    ''' <summary>
    ''' Set only after the database write succeeds, so a caller that reads False after the dialog
    ''' closes knows nothing was saved.
    ''' </summary>
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Sections_AddLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If Edit Then
            Dim dt As DataTable = AcadTable("SELECT identifier, technical, specialities FROM sections WHERE id=@1", id)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("identifier").ToString
                textBox2.Text = dt.Rows(0)("specialities").ToString
                checkBox1.Checked = CBool(dt.Rows(0)("technical"))
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid Section", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The duplicate check ignores case and skips the row itself. Renaming section 5 from "A"
        ' to "a" passes, but a new "a" is refused while "A" exists.
        If AcadTable("SELECT id FROM sections WHERE LOWER(identifier)=LOWER(@1) AND id<>@2", textBox1.Text.Trim, id).Rows.Count > 0 Then
            MsgBox("Section exists", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim q As String = "INSERT INTO sections (identifier, specialities, technical) VALUES (@1, @2, @3)"
        If Edit Then q = "UPDATE sections SET identifier=@1, specialities=@2, technical=@3 WHERE id=@4"
        ' Values bind by position: @1 identifier, @2 specialities, @3 technical, @4 id. The INSERT
        ' uses only the first three. When the write fails the form stays open.
        If AcadRun(q, textBox1.Text.Trim, textBox2.Text.Trim, checkBox1.Checked, id) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
