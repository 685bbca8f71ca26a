''' <summary>
''' The Streams tab of Classes_Settings, the same jobs as the Streams form: streams are added and
''' edited through Streams_Add and deleted after Connected_Data; at least one stream stays.
''' </summary>
Public Class Streams_control
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Applies the style, fills the grid and enables the whole control only with right 53, which
    ''' blocks every action without it.
    ''' </summary>
    Public Sub Loadx()
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadStreams()
        Me.Enabled = SecurityVal(53)
    End Sub

    Sub LoadStreams()
        dataGridView1.Rows.Clear()
        Dim dt As DataTable = AcadTable("SELECT id, name FROM streams ORDER BY name")
        For Each r As DataRow In dt.Rows
            ' Column 1 keeps the id that Edit and Delete read.
            dataGridView1.Rows.Add(r("name").ToString, r("id"))
        Next
        label5.Text = dt.Rows.Count & "  Records"
        ' With no streams there is nothing to edit or delete.
        editToolStripMenuItem.Enabled = dt.Rows.Count > 0
        deleteToolStripMenuItem.Enabled = dt.Rows.Count > 0
    End Sub

    Private Function SelectedRow() As DataGridViewRow
        If dataGridView1.SelectedRows.Count = 0 Then Return Nothing
        Return dataGridView1.SelectedRows(0)
    End Function

    ''' <summary>
    ''' id 0 opens Streams_Add for a new stream (Edit False). After a save the streams data is
    ''' reloaded through LoadData and the grid is refilled. The form is disposed because ShowDialog
    ''' does not dispose it.
    ''' </summary>
    Sub Edit(id As Integer)
        Dim f As New Streams_Add
        f.Edit = id > 0
        f.id = id
        f.ShowDialog(Me)
        If f.OK Then
            LoadData("streams", "", "name")
            LoadStreams()
        End If
        f.Dispose()
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        Edit(0)
    End Sub

    Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
        Edit(0)
    End Sub

    Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
        If SelectedRow() IsNot Nothing Then Edit(CInt(SelectedRow().Cells(1).Value))
    End Sub

    Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        ' A header double-click has RowIndex -1 and is ignored.
        If e.RowIndex >= 0 Then EditToolStripMenuItemClick(Nothing, Nothing)
    End Sub

    Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim r As DataGridViewRow = SelectedRow()
        If r Is Nothing Then Exit Sub
        ' Deletion is refused while fewer than two streams exist, or for the stream named "-".
        If dataGridView1.Rows.Count < 2 Or r.Cells(0).Value.ToString = "-" Then
            MsgBox("Stream cannot be deleted. Atleast one Stream must exist")
            Exit Sub
        End If
        If MsgBox("Are you sure you want to delete the Stream?", vbYesNo) = vbYes Then
            ' Connected_Data gets the stream id, and the row is deleted only when its ok is True.
            Dim f As New Connected_Data("streams")
            f.key = CStr(r.Cells(1).Value)
            f.ShowDialog()
            If f.ok AndAlso AcadRun("DELETE FROM streams WHERE id=@1", r.Cells(1).Value) Then
                XMessagebox("Stream deleted!")
                LoadData("streams")
                LoadStreams()
            ElseIf Not f.ok Then
                MsgBox("Stream could not be deleted!", MsgBoxStyle.Critical)
            End If
            f.Dispose()
        End If
    End Sub
End Class
