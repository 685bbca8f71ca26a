''' <summary>
''' Adds or edits one class of the current section (classname, level, cycle). The competency box
''' is the class's classesx row for the current year, which the subjects panel reads.
''' </summary>
Public Partial Class Classes_Add
    ''' <summary>
    ''' The caller sets Edit and id before showing the form; id is 0 for a new class. OK turns True
    ''' only after a successful save.
    ''' </summary>
    Public Edit As Boolean = False
    Public id As Integer = 0
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub Classes_AddLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If Edit Then
            ' The LEFT JOIN still loads a class that has no classesx row for this year, and the
            ' competency box then stays unchecked.
            Dim dt As DataTable = AcadTable("SELECT classname, level, cycle, comp_basedx FROM classes LEFT JOIN classesx ON (clsx=id AND ayx=@2) WHERE id=@1", id, CurrentAcadYear)
            If dt.Rows.Count > 0 Then
                textBox1.Text = dt.Rows(0)("classname").ToString
                ' Math.Max keeps level and cycle at least 1 when the stored value is empty or 0.
                numericUpDown1.Value = Math.Max(1, Val(dt.Rows(0)("level").ToString))
                numericUpDown2.Value = Math.Max(1, Val(dt.Rows(0)("cycle").ToString))
                checkBox1.Checked = Val(dt.Rows(0)("comp_basedx").ToString) <> 0
            End If
        End If
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        If textBox1.Text.Trim.Length = 0 Then
            MsgBox("Please enter a valid Class", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Names are compared case-insensitively within the section. id<>@3 stops an edited class
        ' from matching itself.
        If AcadTable("SELECT id FROM classes WHERE LOWER(classname)=LOWER(@1) AND sections_id=@2 AND id<>@3", textBox1.Text.Trim, sch, id).Rows.Count > 0 Then
            MsgBox("Class exists", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' LAST_INSERT_ID() ties the new classesx row to the class inserted just before it in the
        ' same batch.
        Dim q As String = "INSERT INTO classes (classname, level, cycle, sections_id) VALUES (@1, @2, @3, @4);" &
            "INSERT INTO classesx (ayx, clsx, comp_basedx) VALUES (@6, LAST_INSERT_ID(), @7);"
        ' When editing, the year's classesx row is inserted, or just updated when it already
        ' exists.
        If Edit Then q = "UPDATE classes SET classname=@1, level=@2, cycle=@3 WHERE id=@5;" &
            "INSERT INTO classesx (ayx, clsx, comp_basedx) VALUES (@6, @5, @7) ON DUPLICATE KEY UPDATE comp_basedx=@7;"
        ' Both queries share one list of values: @1 name, @2 level, @3 cycle, @4 section, @5 id,
        ' @6 year, @7 competency. The insert does not use @5.
        If AcadRun(q, textBox1.Text.Trim, CInt(numericUpDown1.Value), CInt(numericUpDown2.Value), sch, id, CurrentAcadYear, checkBox1.Checked) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
