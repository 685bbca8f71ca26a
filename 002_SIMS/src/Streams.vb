' Shows every stream from the streams table in a grid and lets the user add, edit or delete one
' through the context menu or buttons. Grid column 0 holds the name and column 1 the id, and the
' edit and delete handlers read both back from the first selected row. Adding and editing open
' Streams_Add modally and reload only when it reports OK. Deleting asks for confirmation, then
' needs the Connected_Data dialog to agree before the DELETE runs. After any change,
' LoadData("streams") runs first and then the grid is refilled.
Imports MySql.Data.MySqlClient
Public Partial Class Streams
	Private insert As Boolean
	Private po As New System.Drawing.Point
	Private pi As  System.Drawing.Point
    Private id As Integer
    ''' <summary>
    ''' Clears the grid and adds one row per record. nx is both the next row index and the final
    ''' count, so 4 records fill rows 0 to 3 and the label reads "4  Records". The context menu is
    ''' enabled only when at least one row came back. On any exception the message is shown and the
    ''' grid keeps whatever rows were already added.
    ''' </summary>
    Public Sub LoadSubjects()
        Using db As New TalneVel
            dataGridView1.Rows.Clear()
            Try
                db.SQL = "Select * from  streams;"
                db.InitializeCommand()
                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader
                Dim nx As Integer = 0
                If db.DataReader.HasRows Then
                    Do While db.DataReader.Read
                        ' The new row sits at index nx because the grid was cleared before reading
                        ' started.
                        dataGridView1.Rows.Add()

                        dataGridView1.Rows(nx).Cells(0).Value = db.DataReader.Item("name").ToString
                        dataGridView1.Rows(nx).Cells(1).Value = db.DataReader.Item("id")
                        dataGridView1.Rows(nx).Height = 30
                        nx += 1
                    Loop

                    contextMenuStrip1.Enabled = True
                Else
                    contextMenuStrip1.Enabled = False

                End If
                label3.Text = nx.ToString + "  Records"
                db.DataReader.Close()
                db.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Stream list")
            End Try
        End Using
    End Sub

    Sub SubjectsLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Applies the shared colour and style before the first fill of the grid.
        Me.BackColor = clor
        FormStyle(Me)
        LoadSubjects()
    End Sub
	Sub Button3Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As New Streams_Add
        f.Edit = False
        f.ShowDialog(Me)
        ' OK is only True when the dialog committed a save, so cancelling leaves the grid
        ' untouched.
        If f.OK Then
            LoadData("streams")
            LoadSubjects()
        End If
        f.Dispose()

    End Sub
	Sub Button5Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
	End Sub
    Sub EditToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim r As Integer
        Dim isSelected As Boolean = False
        ' check if user has selected a row
        For i = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                r = i
                isSelected = True
                Exit For
            End If
        Next
        If Not isSelected Then Exit Sub
        ' A name of "-" marks a row that may not be edited.
        If dataGridView1.Rows(r).Cells(0).Value.ToString = "-" Then
            MsgBox("You are not allowed to edit the selected Stream")
            Exit Sub
        End If
        ' Rows with an id below 3, such as id 2, are locked against editing.
        If dataGridView1.Rows(r).Cells(1).Value < 3 Then
            MsgBox("Editing is diabled for this data so as to maintain data integrity")
            Exit Sub
        End If
        Dim f As New Streams_Add
        f.Edit = True
        f.id = dataGridView1.Rows(r).Cells(1).Value
        f.ShowDialog(Me)
        If f.OK Then
            LoadData("streams")
            LoadSubjects()
        End If

        f.Dispose()
    End Sub
    Sub DeleteToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        del_ay()
    End Sub
    Private Sub del_ay()
        Dim r As Integer
        Dim isSelected As Boolean = False

        For i = 0 To dataGridView1.Rows.Count - 1
            If dataGridView1.Rows(i).Selected Then
                r = i
                isSelected = True
                Exit For
            End If
        Next
        If Not isSelected Then Exit Sub

        ' Or evaluates both sides, so the name cell is read even when fewer than two rows exist. A
        ' single remaining stream therefore cannot be deleted.
        If dataGridView1.Rows.Count < 2 Or dataGridView1.Rows(r).Cells(0).Value.ToString = "-" Then
            MsgBox("Stream cannot be deleted. Atleast one Stream must exist")
            Exit Sub
        End If
        If dataGridView1.Rows(r).Cells(1).Value < 3 Then
            MsgBox("Deleting is disabled for this data so as to maintain data integrity")
            Exit Sub
        End If
        ' Kept in the field so both the Connected_Data dialog and the DELETE use the same id.
        id = dataGridView1.Rows(r).Cells(1).Value
        If MsgBox("Are you sure you want to delete the Stream?", vbYesNo) = vbYes Then
            Dim f As Connected_Data
            f = New Connected_Data("streams")
            f.key = id

            ' The delete goes ahead only if this dialog sets ok; any other outcome is reported as
            ' a failed delete.
            f.ShowDialog()
            If f.ok Then
                If RunQuery("DELETE FROM streams WHERE id=" & id & "; ") Then
                    ' The form is disabled while the message shows and both lists reload, then
                    ' enabled again.
                    Me.Enabled = False
                    XMessagebox("Stream deleted!")
                    LoadData("streams")
                    LoadSubjects()
                    Me.Enabled = True
                Else
                    MsgBox("Stream could not be deleted!", MsgBoxStyle.Critical)
                End If
            Else
                MsgBox("Stream could not be deleted!", MsgBoxStyle.Critical)
            End If
            f.Dispose()
        End If
    End Sub
	Sub AddNewToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' The menu entry reuses the button handler, so both paths behave the same.
		Button3Click(sender,e)
	End Sub


End Class
