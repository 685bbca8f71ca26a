' Lists report card templates in a grid and lets the user add, rename, delete or import them, or
' open a template's report designs. On load the grid is filled by LoadData if the templates table
' exists; otherwise UPdataDB(1) is called instead. Each child dialog sets its OK flag on success,
' and this form then reloads the grid and sets its own OK so its caller can tell something
' changed. Row menu commands find their row through pp, the cell event saved when the mouse last
' entered a cell.
Public Partial Class ReportTemplates
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	''' <summary>
	''' Set to True whenever a child dialog reports a successful save.
	''' </summary>
	Public OK As Boolean = False
    Sub ReportTemplatesLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        If TableExists("reportcardtemplates", "", "") Then
            LoadData()
        Else
            UPdataDB(1)
        End If

    End Sub
	Sub LoadData()
		Me.dataGridView1.Rows.Clear
		using base as New TalneVel
			try
				Base.SQL = "SELECT * FROM reportcardtemplates;"
				Base.InitializeCommand
				Base.OpenConnection
				Base.DataReader = Base.Command.ExecuteReader
				' Because the grid was just cleared, i is always the index of the row that
				' Rows.Add created.
				Dim i As Integer = 0
				If Base.DataReader.HasRows Then
					While Base.DataReader.Read
						Me.dataGridView1.Rows.Add
						Me.dataGridView1.Rows(i).Height = 28
                        Me.dataGridView1.Rows(i).ContextMenuStrip = Me.contextMenuStrip1
						Me.dataGridView1.Rows(i).Cells(0).Value = Base.DataReader.Item("id")
						Me.dataGridView1.Rows(i).Cells(1).Value = Base.DataReader.Item("tname").ToString
                        Me.dataGridView1.Rows(i).Cells(2).Value = "Edit Reports"
						
						i += 1
					End While
				End If		
				Base.DataReader.Close
				Base.CloseConnection
			catch ex As Exception
				MessageBox.Show(ex.Message, _
				"Template Load error")
			End Try
		End using
	End Sub
	Sub DataGridView1CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		try
			' Only the third column counts, and header clicks are ignored because their RowIndex
			' is -1.
			If e.ColumnIndex = 2 AndAlso e.RowIndex >= 0 Then
				if dynamicexams then
					Dim mr As New ReportCardDesignsDynamic
					mr.Template = Me.dataGridView1.Rows(e.RowIndex).Cells(0).Value
					mr.ShowDialog(me)
					mr.dispose
				else
					Dim mr As New ReportCardDesigns
					mr.Template = Me.dataGridView1.Rows(e.RowIndex).Cells(0).Value
					mr.ShowDialog(me)
					mr.dispose
				end if
			end if
		catch ex As Exception
				MessageBox.Show(ex.Message & vbcrlf & ex.StackTrace, _
				"Error opening report template")
			end try
	End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		dim nt as New ReportTemplate
		nt.ShowDialog(me)
		If nt.OK Then
			me.OK = True
			LoadData()
		End If
		nt.dispose
	End Sub
	''' <summary>
	''' The last hovered cell, which the edit and delete menu items read to find their row.
	''' </summary>
	Dim pp As DataGridViewCellEventArgs
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		pp = e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	Sub EditTemplateToolStripMenuItemClick(sender As Object, e As EventArgs)
	    Dim rt As New ReportTemplate
	    ' A nonzero ID makes ReportTemplate run an UPDATE on that row instead of inserting a new
	    ' template.
	    rt.ID = Me.dataGridView1.Rows(pp.RowIndex).Cells(0).Value
	    rt.textBox1.Text = Me.dataGridView1.Rows(pp.RowIndex).Cells(1).Value
	    rt.ShowDialog(me)
	    If rt.OK Then
			me.OK = True
			LoadData()
		End If
		rt.dispose
	End Sub
	Sub DeleteTemplateToolStripMenuItemClick(sender As Object, e As EventArgs)
		if MsgBox("Are you sure you want to delete the template? Report designs in the template will also be deleted.",MsgBoxStyle.YesNo) = MsgBoxResult.No then return 
        Dim SUCCESS As Boolean = False
        Using Base As New TalneVel

            Try
				Dim p As Integer = dataGridView1.Rows(pp.RowIndex).Cells(0).Value
				Base.InitializeTransaction()
				
				Dim Reps As New DataTable
				' The linked design ids are read before any deletion, so each design row can be
				' removed while the links still name it.
				LoadDatatable2(Reps, "SELECT rid FROM reportcardtemplatereports WHERE tid=" + p.ToString)
				
				' Designs, then links, then the template are deleted in one transaction, and the
				' rollback below undoes all three together.
				For rw As Integer = 0 To Reps.Rows.Count - 1
					Base.ExecuteTransaction("DELETE FROM reportcarddesign WHERE id = " & Reps.Rows(rw).Item(0))
				Next
				Base.ExecuteTransaction("DELETE FROM reportcardtemplatereports WHERE tid=" + p.ToString)
				Base.ExecuteTransaction("DELETE FROM reportcardtemplates WHERE id = " + p.ToString)
				Base.CommitTransaction
				SUCCESS = True
            Catch ex As Exception
                Base.RollbackTransaction()
                MessageBox.Show(ex.Message, _
                "Error Saving data")
            End Try

        End Using

        ' The grid is reloaded only after a commit.
        If SUCCESS Then
			LoadData	
		End If
	End Sub
	Sub Button3Click(sender As Object, e As EventArgs)
	    ' The menu opens just below the bottom-left corner of button2.
	    contextMenuStrip3.Show(Me.button2, New Point(0, Me.button2.Height))
	End Sub
	Sub SearchOnlineToolStripMenuItemClick(sender As Object, e As EventArgs)
	    Dim sd as New ReportTemplates_Online
	    sd.ShowDialog()
	    If sd.OK then
	    	Me.OK = True
	    	LoadData
	    End if
	    
	    sd.Dispose()
	End Sub
End Class
