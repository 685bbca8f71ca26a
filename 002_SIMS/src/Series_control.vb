''' <summary>
''' Lists the series rows of the current section `sch` in a grid and lets the user add, edit or
''' delete them through dialogs. `Loadx` styles the control, enables it according to
''' `SecurityVal(52)` and switches the wording to "Specialties" when `tech` is set, then calls
''' `LoadSubjects` to fill the grid. After an add, edit or delete succeeds, `LoadData` is called for
''' the series table and the grid is reloaded. Column 1 carries the row id that edit and delete pass
''' on. A fullname of "-" in column 0 marks a row that cannot be edited or deleted.
''' </summary>
Public Class Series_control

	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
    ''' <summary>
    ''' Key of the row picked for deletion, set in del_ay before the delete checks run.
    ''' </summary>
    Dim id As Integer = 0
    ''' <summary>
    ''' Caption for the grid header and label; once `tech` switches it to "Specialties" it is never
    ''' set back.
    ''' </summary>
    Dim ser As String = "Series"
	
	Sub Loadx()
        Me.BackColor = clor
        FormStyle(Me, "")
        Me.Enabled = SecurityVal(52)
        If tech Then
            ser = "Specialties"
        End If
        dataGridView1.Columns(0).HeaderText = ser
        label1.Text = ser & " - " & section_name
        LoadSubjects()
	End Sub

    Public Sub LoadSubjects()
        Using cmnd As New TalneVel
            ' The grid is cleared before the query runs, so on an error it keeps only the rows
            ' read before the failure.
            dataGridView1.Rows.Clear()
            Try
                cmnd.SQL = "Select * from  series  WHERE sections_id = " & sch & " ;"
                cmnd.InitializeCommand()
                cmnd.OpenConnection()
                cmnd.DataReader = cmnd.Command.ExecuteReader()

                ' xx is both the index of the row just appended and the final count; with three
                ' rows read, the label shows "3  Records".
                Dim xx As Integer = 0
                If cmnd.DataReader.HasRows Then

                    While cmnd.DataReader.Read
                        dataGridView1.Rows.Add()
                        dataGridView1.Rows(xx).Cells(0).Value = (cmnd.DataReader.Item("fullname")).ToString
                        dataGridView1.Rows(xx).Cells(1).Value = cmnd.DataReader.Item("id")
                        dataGridView1.Rows(xx).Cells(2).Value = (cmnd.DataReader.Item("series_name")).ToString
                        dataGridView1.Rows(xx).Height = 30
                        xx += 1
                    End While
                    ' The context menu is usable only when the section has at least one row.
                    contextMenuStrip1.Enabled = True
                Else
                    contextMenuStrip1.Enabled = False
                End If
                label3.Text = xx & "  Records"

                cmnd.DataReader.Close()
                cmnd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Series list")
            End Try
        End Using
    End Sub

	Sub Series_controlLoad(sender As Object, e As EventArgs)
		
	End Sub

	
	Sub Button3Click(sender As Object, e As EventArgs)
        Dim f As New Series_Add
        ' Add mode; the grid is reloaded only if the dialog reports OK.
        f.Edit = False
        f.ShowDialog(Me)
        If f.OK Then
            LoadData("series", "sections_id=" & sch, "series_name")
            LoadSubjects()
        End If
        f.Dispose()
	End Sub
	
	Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button3Click(sender, e)
	End Sub
	
	Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)

        Dim xx, ind As Integer
        Dim selected As Boolean = False
        ' Finds the first selected row; ind is used only when selected becomes True.
        For xx = 0 To dataGridView1.Rows.Count - 1 Step 1
            If dataGridView1.Rows(xx).Selected Then
                ind = xx
                selected = True : Exit For

            End If
        Next
        If selected Then
            ' A fullname of "-" blocks editing of that row.
            If dataGridView1.Rows(ind).Cells(0).Value.ToString = "-" Then
                MsgBox("You are not allowed to edit the selected Specialty")
            Else
                Dim frm As New Series_Add
                frm.Edit = True
                ' The id from hidden column 1 tells the dialog which row to edit.
                frm.id = dataGridView1.Rows(ind).Cells(1).Value
                frm.ShowDialog(Me)
                If frm.OK Then
                    LoadData("series", "sections_id=" & sch, "series_name")
                    LoadSubjects()
                End If
                frm.Dispose()
            End If

        End If
	End Sub
	
	Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        del_ay()
	End Sub
    Private Sub del_ay()
        Dim xx, ind As Integer
        Dim selected As Boolean = False
        For xx = 0 To dataGridView1.Rows.Count - 1 Step 1
            If dataGridView1.Rows(xx).Selected Then
                ind = xx
                selected = True : Exit For

            End If
        Next
        If selected Then
            id = dataGridView1.Rows(ind).Cells(1).Value
            ' Deletion is refused when fewer than two rows are listed, so a one-row grid can never
            ' be emptied here; Or evaluates both sides.
            If dataGridView1.Rows.Count < 2 Or dataGridView1.Rows(ind).Cells(0).Value.ToString = "-" Then
                MsgBox("Specialty cannot be deleted. Atleast one specialty must exist")
            Else
                If MsgBox("Are you sure you want to delete the Specialty?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' A second dialog is opened with the table name and key, and its ok flag must
                    ' be set before the DELETE runs.
                    Dim cnf As New Connected_Data("series")
                    cnf.key = id
                    cnf.ShowDialog()
                    If cnf.ok Then
                        If RunQuery("DELETE FROM series WHERE id=" & id & "; ", False, False) Then
                            ' The control stays disabled while the message shows and the data
                            ' reloads, and is re-enabled afterwards.
                            Me.Enabled = False
                            XMessagebox("Specialty deleted!", 2, Nothing)
                            ' Unlike the add and edit paths, LoadData gets an empty third argument
                            ' here.
                            LoadData("series", "sections_id=" & sch, "")
                            LoadSubjects()
                            Me.Enabled = True
                        Else
                            MsgBox("Specialty could not be deleted!", MsgBoxStyle.Critical)
                        End If
                    Else
                        MsgBox("Specialty could not be deleted!", MsgBoxStyle.Critical)
                    End If
                    cnf.Dispose()
                End If
            End If
        End If
    End Sub
End Class
