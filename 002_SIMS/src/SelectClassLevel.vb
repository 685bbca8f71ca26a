''' <summary>
''' Lets the user tick the classes (of the current section) whose unsubmitted marks are listed; selected holds their ids.
''' </summary>
Public Class SelectClassLevel
    Public OK As Boolean = False
    Public selected As New List(Of Int32)
    ''' <summary>
    ''' Class ids kept in step with checkedListBox1's items. Both are added in the same loop, so
    ''' item index i maps to ids(i).
    ''' </summary>
    Private ids As New List(Of Int32)

    Sub SelectClassLevelLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' Only classes of the current section sch are listed, sorted by level and then name. This
        ' sets the order both lists share.
        Dim dt As DataTable = getdatatable("SELECT id, classname FROM classes WHERE sections_id = " & sch & " ORDER BY level, classname", "", True, 0)
        For Each r As DataRow In dt.Rows
            ids.Add(CInt(r("id")))
            checkedListBox1.Items.Add(r("classname").ToString)
        Next
    End Sub

    Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)
        For i = 0 To checkedListBox1.Items.Count - 1
            checkedListBox1.SetItemChecked(i, checkBox1.Checked)
        Next
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' Cleared first so that pressing OK again after the warning does not add the ids twice.
        selected.Clear()
        For Each i As Integer In checkedListBox1.CheckedIndices
            selected.Add(ids(i))
        Next
        ' With nothing ticked the form stays open and OK stays False.
        If selected.Count = 0 Then
            MsgBox(IIf(lng = "en", "Tick at least one class.", "Cocher au moins une classe."))
            Exit Sub
        End If
        OK = True
        Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
