''' <summary>
''' Adds (ID = 0) or edits one term row: its name and its weight in the annual average.
''' </summary>
Public Partial Class Add_Term
    ''' <summary>
    ''' ID &gt; 0 edits that term; 0 adds a new one.
    ''' </summary>
    Public ID As Integer = 0
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Add_TermLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If ID > 0 Then
            Dim dt As DataTable = AcadTable("SELECT termname, weight FROM term WHERE id=@1", ID)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("termname").ToString
                numericUpDown1.Value = CDec(dt.Rows(0)("weight"))
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid Term", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim q As String = "INSERT INTO term (termname, weight) VALUES (@1, @2)"
        If ID > 0 Then q = "UPDATE term SET termname=@1, weight=@2 WHERE id=@3"
        ' The INSERT ignores @3, so the same three values serve both statements. OK is set only
        ' when the statement succeeds.
        If AcadRun(q, textBox1.Text.Trim, numericUpDown1.Value, ID) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
