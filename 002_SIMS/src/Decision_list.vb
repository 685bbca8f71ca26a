''' <summary>
''' The decisions (table remark) with their term flag; New and Edit go through Decision_Edit.
''' </summary>
Public Class Decision_list

    Sub Decision_listLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadList()
    End Sub

    Private Sub LoadList()
        ' The remark column is chosen by the current language suffix lng and aliased to remark, so
        ' the loop below reads one fixed column name whatever the language.
        Dim dt As DataTable = getdatatable("SELECT id, remark_" & lng & " AS remark, third FROM remark ORDER BY third, lb DESC", "", True, 0)
        dataGridView1.Rows.Clear()
        For Each r As DataRow In dt.Rows
            ' Cell 0 keeps the id that EditDecision reads back for editing, and the last cell
            ' shows "3" when the third flag is true and "1, 2" otherwise.
            dataGridView1.Rows.Add(r("id"), r("remark").ToString, IIf(Conv2bool(r("third").ToString), "3", "1, 2"))
        Next
    End Sub

    Private Sub EditDecision(edit As Boolean)
        Dim de As New Decision_Edit
        de.edit = edit
        If edit Then
            ' Editing with no current row disposes the unshown dialog and returns, so no editor
            ' opens without an id.
            If dataGridView1.CurrentRow Is Nothing Then de.Dispose() : Exit Sub
            de.id = dataGridView1.CurrentRow.Cells(0).Value
        End If
        de.ShowDialog(Me)
        ' The list is reloaded only when the dialog reports OK; cancelling leaves the grid as it
        ' was.
        If de.OK Then LoadList()
        de.Dispose()
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        EditDecision(False)
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        EditDecision(True)
    End Sub

    Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 Then EditDecision(True)
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
