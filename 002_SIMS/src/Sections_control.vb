' Manages the list of school sections in a grid, plus two settings for whether more than one
' section is allowed and a level limit. Loadx styles the control, reads both settings and fills
' the grid through LoadSections. The field pp holds the last grid cell hovered or right-clicked,
' and the edit, delete and double-click handlers act on its row. After any add, edit or delete,
' LoadData refreshes the "sections" data and LoadSections redraws the grid.
Imports SIMS.DBmodule
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.ComponentModel

Public Partial Class Sections_control
	Dim id As Integer = 0
	Dim pp As DataGridViewCellEventArgs = Nothing
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	Sub Loadx()
		Me.BackColor = clor
		FormStyle(Me, "")
		LoadSections()
		checkBox1.Checked = Multi_Section("")
		' The stored level is clamped to 0..20. For example, a stored 25 shows as 20, and a stored
		' -3 shows as 0.
		numericUpDown1.Value = Math.Max(0, Math.Min(20, MaxGeneralLevel("")))
		' The whole control is disabled unless SecurityVal(50) allows it.
		Me.Enabled = SecurityVal(50)
	End Sub
	Sub LoadSections()
		Using INST2 As New TalneVel
			dataGridView1.Rows.Clear()
			' pp is cleared so no stale row index outlives the rows it pointed to.
			pp = Nothing
			
			Try
				
				INST2.SQL = "Select * from  sections;"
				
				INST2.InitializeCommand()
				INST2.OpenConnection()
				INST2.DataReader = INST2.Command.ExecuteReader()
				
				Dim ro As Long = 0
				If INST2.DataReader.HasRows Then
					
					While (INST2.DataReader.Read())
						dataGridView1.Rows.Add(ro)
						
						dataGridView1.Rows(CInt(ro)).Cells(0).Value = INST2.DataReader.Item("identifier").ToString()
						
						dataGridView1.Rows(CInt(ro)).Cells(1).Value = INST2.DataReader.Item("technical")
						
						dataGridView1.Rows(CInt(ro)).Cells(2).Value = INST2.DataReader.Item("specialities").ToString()
						' Cell 3 holds the record id, which editing and deleting read back from
						' the selected row.
						dataGridView1.Rows(CInt(ro)).Cells(3).Value = INST2.DataReader.Item("id")
						ro += 1
					End While
					' The context menu is enabled only when the query returned at least one
					' section.
					contextMenuStrip1.Enabled = True
				Else
					contextMenuStrip1.Enabled = False
				End If
				label5.Text = CStr(ro) & "  Records"
				button3.Enabled = False
				addNewToolStripMenuItem.Enabled = False
				' The first section can always be added; more only when Multi_Section allows it.
				If ro = 0 OrElse Multi_Section("") Then
					button3.Enabled = True
					addNewToolStripMenuItem.Enabled = True
				End If
				
				INST2.DataReader.Close()
			    INST2.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Error Loading Sections list")
			End Try
		End Using
	End Sub
	''' <summary>Sections can be added while setting 57 (Multi_Section) is on.</summary>
	Sub CheckBox1Click(ByVal sender As Object, ByVal e As EventArgs)
		Multi_Section(CStr(checkBox1.Checked))
		LoadSections()
	End Sub
	''' <summary>Classes up to this level (setting 73, MaxGeneralLevel) are listed in every section.</summary>
	Sub NumericUpDown1ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
		' The setting is written only when the shown value differs from the stored one. For
		' example, a stored 25 clamped to 20 would be saved as 20.
		If numericUpDown1.Value <> MaxGeneralLevel("") Then MaxGeneralLevel(CStr(numericUpDown1.Value))
	End Sub
	Sub Sections_controlLoad(ByVal sender As Object, ByVal e As EventArgs)
		
	End Sub
	Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
		Dim f As New Sections_Add
		f.Edit=False
		f.ShowDialog(Me)
		If f.OK =True Then
			LoadData("sections", "", "")
			LoadSections()
		End If
		f.Dispose()
	End Sub
	Sub EditToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		' This exits when no row is under the pointer, such as on a header or after a reload.
		If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
		Dim f As New Sections_Add
		f.Edit=True
		f.id = CInt(dataGridView1.Rows(pp.RowIndex).Cells(3).Value)
		f.ShowDialog(Me)
		If f.OK =True Then
			LoadData("sections", "", "")
			LoadSections()
		End If
		f.Dispose()
	End Sub
	Sub AddNewToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		Button3Click(sender,e)
	End Sub
	Sub DeleteToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		del_ay()
	End Sub
	Private Sub del_ay()
		If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
		Dim ddd As Integer = CInt(dataGridView1.Rows(pp.RowIndex).Cells(3).Value)
		If MsgBox("Are you sure you want to delete the Section?",MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
			Dim c As New Connected_Data("sections")
			c.key = CStr(ddd)
			' The Connected_Data dialog must report ok before the row is deleted. Otherwise the
			' same failure message is shown.
			c.ShowDialog
			If c.ok Then
				If RunQuery("DELETE FROM sections WHERE id=" & CStr(ddd) & "; ", False, False) = True Then
					' The control stays disabled while the message shows and the list reloads.
					Me.Enabled = False
					XMessagebox("Section deleted!", 2, Nothing)
					LoadData("sections", "", "")
					LoadSections()
					Me.Enabled = True
				Else
					MsgBox("Section could not be deleted!",MsgBoxStyle.Critical)
				End If
			Else
				MsgBox("Section could not be deleted!",MsgBoxStyle.Critical)
			End If
		End If
	End Sub
	Sub DataGridView1CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
		pp = e
	End Sub
	Sub ContextMenuStrip1Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
		' A hit test at the mouse position picks the row that was right-clicked, so it is the one
		' edited or deleted.
		Dim pt As Point = dataGridView1.PointToClient(Control.MousePosition)
		Dim hit As DataGridView.HitTestInfo = dataGridView1.HitTest(pt.X, pt.Y)
		If hit.RowIndex >= 0 Then
			pp = New DataGridViewCellEventArgs(hit.ColumnIndex, hit.RowIndex)
		Else
			pp = Nothing
		End If
		' Edit and delete are enabled whenever the grid has rows, even if pp is Nothing. In that
		' case their handlers simply exit.
		If dataGridView1.Rows.Count = 0 Then
			editToolStripMenuItem.Enabled = False
			deleteToolStripMenuItem.Enabled = False
		Else
			editToolStripMenuItem.Enabled = True
			deleteToolStripMenuItem.Enabled = True
		End If
	End Sub
	
	Sub DataGridView1CellMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
		' The double-clicked row is not read from the event. The row comes from pp, which was set
		' when the pointer entered the cell.
		EditToolStripMenuItemClick(Nothing,Nothing)
	End Sub
End Class
