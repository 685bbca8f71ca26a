' Maintains the ordered list of subject types in a grid, reading each id and the language-specific
' type name from subject_type sorted by storder. Adding and editing go through the Add_subj_type
' dialog. Deleting first checks subject_offers for the current academic year and then asks
' Connected_Data to confirm. Reordering rewrites storder for every row in one transaction. After
' each successful change the grid is rebuilt with LoadSubjects and LoadData is called for
' subject_type. The context-menu actions target the row last entered by the mouse, held in pp,
' while the move buttons act on the selected row.
Public Partial Class subject_types
	
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Holds the key of the row being deleted, taken from the grid's third cell.
	''' </summary>
	Dim id As String = "0"
	''' <summary>
	''' Set on every CellMouseEnter, so the context-menu handlers act on the row under the pointer
	''' rather than the selected row. While it is Nothing, or points at a header position (RowIndex
	''' -1), those handlers do nothing.
	''' </summary>
	Dim pp As DataGridViewCellEventArgs = Nothing
	
	Sub Button1Click(sender As Object, e As EventArgs)
	Me.Close
	End Sub
	
    Sub LoadSubjects()

        ' The grid is cleared first so that the counter sn always equals the index of the row just
        ' added. Cell 0 gets a 1-based serial number, cell 1 the name from the column chosen by
        ' lng, and cell 2 the id that edit, delete and move read back. Any error is shown in a
        ' message box, and rows added before it stay in the grid.
        Using lnb As New TalneVel()
            dataGridView1.Rows.Clear()
            Try
                lnb.SQL = "Select id, type_" & lng & " from  subject_type ORDER BY storder;"
                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader()
                Dim sn As Integer = 0
                If lnb.DataReader.HasRows Then
                    Do While lnb.DataReader.Read()
                        dataGridView1.Rows.Add()
                        dataGridView1.Rows(sn).Cells(0).Value = sn + 1
                        dataGridView1.Rows(sn).Cells(1).Value = lnb.DataReader(1).ToString
                        dataGridView1.Rows(sn).Cells(2).Value = lnb.DataReader(0)
                        dataGridView1.Rows(sn).Height = 27
                        dataGridView1.Rows(sn).ContextMenuStrip = contextMenuStrip1
                        sn += 1
                    Loop
                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Subject_type list")
            End Try
        End Using
    End Sub
	
	Sub Subject_typesLoad(sender As Object, e As EventArgs)
	    me.BackColor = clor
        FormStyle(Me, "")
		LoadSubjects
        ' Move-down starts enabled only when there are rows; SelectionChanged corrects both
        ' buttons once a row is selected.
        If dataGridView1.Rows.Count > 0 Then button4.Enabled = True
	End Sub
	
	Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
		Button2Click(Nothing, Nothing)
	End Sub
	
	Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
		If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
		Dim inx As Integer  = pp.RowIndex
		Dim ef As New Add_subj_type()
		ef.edit = True
		' The dialog gets the edit flag, the id and the current name before it opens. The grid
		' reloads only if the dialog sets ok.
		ef.id = dataGridView1.Rows(inx).Cells(2).Value
		ef.textBox1.Text = dataGridView1.Rows(inx).Cells(1).Value
		ef.ShowDialog
		If ef.ok Then
			LoadSubjects
			LoadData("subject_type", "", "")
		End If
		ef.Dispose
	End Sub
	
	Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
        Dim inx As Integer = pp.RowIndex
        id = dataGridView1.Rows(inx).Cells(2).Value
        If MsgBox("Are you sure you want to delete the Subject type?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Deletion is refused while any subject_offers row in the current academic year uses
            ' this type, and the user is told how many do.
            Dim dt As DataTable = getdatatable("SELECT * FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND subject_type_id=" & id, "", True, 0)
            If dt.Rows.Count > 0 Then
                MsgBox(dt.Rows.Count & " Subjects are under this Type. They must be removed before deleting.")
            Else
                ' Connected_Data receives the table name and key. The DELETE runs only if it
                ' reports ok; otherwise the same failure message appears as for a failed query.
                Dim dw As New Connected_Data("subject_types")
                dw.key = id
                dw.ShowDialog()
                If dw.ok Then
                    If RunQuery("DELETE FROM subject_type WHERE id=" & id & "; ", False, False) Then
                        ' The form stays disabled while the success message shows and both lists
                        ' reload.
                        Me.enabled = False
                        XMessagebox("Subject type deleted successfully!", 2, Nothing)
                        LoadSubjects
                        LoadData("subject_type", "", "")
                        Me.enabled = True
                    Else
                        MsgBox("Subject type could not be deleted!", MsgBoxStyle.Critical)
                    End If
                Else
                    MsgBox("Subject type could not be deleted!", MsgBoxStyle.Critical)
                End If
                dw.Dispose()
            End If
        End If
    End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Dim ef As New Add_subj_type()
		ef.ShowDialog
		If ef.ok Then
			LoadSubjects
			LoadData("subject_type", "", "")
		End If
		ef.Dispose
	End Sub
	
	Sub DataGridView1SelectionChanged(sender As Object, e As EventArgs)
	    If dataGridView1.SelectedRows.Count > 0 Then
		   	button3.Enabled = True
	        button4.Enabled = True
	        ' Move-up is disabled on the first row and move-down on the last, which keeps STMove
	        ' from swapping past either end of the grid.
	        If dataGridView1.SelectedRows(0).Index = 0 Then
	            button3.Enabled = False
	        End If
	        If dataGridView1.SelectedRows(0).Index = dataGridView1.Rows.Count - 1 Then
	            button4.Enabled = False
	        End If
	    Else
	        button3.Enabled = False
	        button4.Enabled = False
	    End If
	End Sub
	
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
	    pp = e
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
	    STMove(True)
	End Sub
	
	Sub Button4Click(sender As Object, e As EventArgs)
	    STMove(False)
	End Sub

	Sub STMove(up As Boolean)
	    If dataGridView1.SelectedRows.Count > 0 Then
	        ' Every row's storder is rewritten to its 1-based position, except that the selected
	        ' row and its neighbour swap values. For example, with three rows and the second
	        ' moving up, row 0 gets 2, row 1 gets 1 and row 2 keeps 3. All updates share one
	        ' transaction, so any failure rolls back every change.
	        Dim rown As Integer = dataGridView1.SelectedRows(0).Index
	        Using lnb As New TalneVel()
	            Try
		            Dim sql As String, newIdx As Integer
	                lnb.InitializeTransaction()
	                For n As Integer = 0 To dataGridView1.Rows.Count - 1
	                    newIdx = n + 1
                        If up Then
                            Select Case n
                                Case rown - 1
                                    newIdx = newIdx + 1
                                Case rown
                                    newIdx = newIdx - 1
                            End Select
                        Else
                            Select Case n
                                Case rown
                                    newIdx = newIdx + 1
                                Case rown + 1
                                    newIdx = newIdx - 1
                            End Select
                        End If
	                    sql = "UPDATE subject_type SET storder = " & newIdx & " WHERE id = " & dataGridView1.Rows(n).Cells(2).Value
		                lnb.ExecuteTransaction(sql)
		            Next
	                lnb.CommitTransaction()
	            Catch ex As Exception
	                lnb.RollbackTransaction()
	            End Try
	        End Using
	        ' After the reload, the selection follows the moved row to its new index.
	        LoadSubjects()
	        If up Then
	            rown = rown - 1
	        Else
	            rown = rown + 1
	        End If
	        dataGridView1.Rows(rown).Selected = True
        End If
	End Sub
	
End Class
