''' <summary>
''' Adds or edits one series (specialty) of the current section: series_name is the short name,
''' fullname the long one.
''' </summary>
Public Partial Class Series_Add
    Public Edit As Boolean = False
    Public id As Integer = 0
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Series_AddLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' tech switches the window title to the specialty wording.
        If tech Then Me.Text = "Add/Edit Specialty"
        If Edit Then
            Dim dt As DataTable = AcadTable("SELECT series_name, fullname FROM series WHERE id=@1", id)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("series_name").ToString
                textBox2.Text = dt.Rows(0)("fullname").ToString
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid abbreviation", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' An empty full name takes the short name.
        If textBox2.Text.Trim.Length = 0 Then textBox2.Text = textBox1.Text.Trim
        ' Short names need only be unique within the current section sch, ignoring case and
        ' excluding the row itself.
        If AcadTable("SELECT id FROM series WHERE LOWER(series_name)=LOWER(@1) AND sections_id=@2 AND id<>@3", textBox1.Text.Trim, sch, id).Rows.Count > 0 Then
            MsgBox("Series exists", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim q As String = "INSERT INTO series (series_name, fullname, sections_id) VALUES (@1, @2, @3)"
        ' Arguments bind by position: @1 short name, @2 full name, @3 sch, @4 id. The UPDATE skips
        ' @3, so an edited series keeps its section.
        If Edit Then q = "UPDATE series SET series_name=@1, fullname=@2 WHERE id=@4"
        If AcadRun(q, textBox1.Text.Trim, textBox2.Text.Trim, sch, id) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
