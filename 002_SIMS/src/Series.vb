' Lists the series or specialties of the current section in a grid and lets the user add, edit or
' delete them. LoadSubjects fills column 0 with the display name, column 1 with the id and column
' 2 with the series name. The edit and delete handlers rely on that column layout. Add and edit
' open a Series_Add dialog and reload only when it reports OK, while delete first goes through a
' Connected_Data dialog.
Public Partial Class Series
	
	Private insert As Boolean
	Dim po,pi As Point
	''' <summary>
	''' Holds "Specialties" when tech is True, otherwise "Series", and is used for the title, header
	''' and label.
	''' </summary>
	Private ser As String
	Sub LoadSubjects
		
		Using lnDB As New TalneVel
			' The grid is cleared first so a reload replaces the rows instead of appending to
			' them.
			dataGridView1.Rows.Clear
			Try
				lnDB.SQL = "Select * from  series  WHERE sections_id = "& sch &" ;"
				lnDB.InitializeCommand
				lnDB.OpenConnection
				lnDB.DataReader = lnDB.Command.ExecuteReader
				
				' row counts added rows and also indexes the row just added, because Rows.Add
				' appends to the end of the cleared grid.
				Dim row As Integer = 0
				If lnDB.DataReader.HasRows Then
					Do While lnDB.DataReader.Read
						dataGridView1.Rows.Add
						dataGridView1.Rows(row).Cells(0).Value = lnDB.DataReader("fullname").ToString
						dataGridView1.Rows(row).Cells(1).Value =  lnDB.DataReader("id")
						dataGridView1.Rows(row).Cells(2).Value = lnDB.DataReader("series_name").ToString
						dataGridView1.Rows(row).Height = 30
						
						row = row+1
					Loop
					' The context menu is enabled only when rows came back, so edit and delete
					' have a row to act on.
					contextMenuStrip1.Enabled = True
				Else
					contextMenuStrip1.Enabled = False
				End If
				
				label3.Text = row & "  Records"
				lnDB.DataReader.Close
				lnDB.CloseConnection
				Exit Sub
			Catch ex As Exception
				MessageBox.Show(ex.Message,"Error Loading Series list")
			End Try
		End using
	End Sub
	
	Sub SubjectsLoad(sender As Object, e As EventArgs)
		BackColor = clor
		FormStyle(me,"")
		If tech = True Then ser = "Specialties" Else ser = "Series"
		Text = ser & " - " & section_name
		dataGridView1.Columns(0).HeaderText = ser
		Text = ser
		label1.Text =  ser
		LoadSubjects
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
		Dim frmSerialAdd As New Series_Add
		frmSerialAdd.Edit = False
		frmSerialAdd.ShowDialog(Me)
		' The dialog is disposed after ShowDialog returns.
		If frmSerialAdd.OK Then
			LoadSubjects
		End If
		frmSerialAdd.Dispose
	End Sub
	
	Sub Button5Click(sender As Object, e As EventArgs)
		close
	End Sub
	
	Sub EditToolStripMenuItemClick(sender As Object, e As EventArgs)
		Dim i ,a As Integer
		Dim found As Boolean = False
		' Only the first selected row is used, and with no selection found stays False and nothing
		' happens.
		For i = 0 To dataGridView1.Rows.Count-1       Step 1
			If dataGridView1.rows(i).Selected = True Then
				a = i
				found = True
				Exit For
			End If
		Next
		If found = True Then
			If dataGridView1.Rows(a).Cells(0).Value.ToString = "-" Then
				msgbox("You are not allowed to edit the selected Specialty")
				Exit Sub
			End If
			Dim frmSerialAdd As New Series_Add
			frmSerialAdd.Edit = true
			frmSerialAdd.id = dataGridView1.Rows(a).Cells(1).Value
			frmSerialAdd.ShowDialog(Me)
			If frmSerialAdd.OK Then
				LoadSubjects
			End If
			frmSerialAdd.Dispose
		End If
	End Sub
	
	Sub AddNewToolStripMenuItemClick(sender As Object, e As EventArgs)
		Button3Click(sender,e)
	End Sub
	
	Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
		del_ay
	End Sub
	''' <summary>
	''' Key of the row picked for deletion, read from column 1.
	''' </summary>
	Dim id As Integer
	
	Private Sub del_ay
		
		Dim i ,a As Integer
		Dim found As Boolean = False
		For i = 0 To dataGridView1.Rows.Count-1       Step 1
			If dataGridView1.rows(i).Selected = True Then
				a = i
				found = True
				Exit For
			End If
		Next
		If found = True Then
			id = dataGridView1.Rows(a).Cells(1).Value
			' Refused when fewer than two rows exist, so the last entry stays. For example, Count
			' 1 is less than 2. Rows named "-" are also refused.
			If dataGridView1.Rows.Count < 2  Or dataGridView1.Rows(a).Cells(0).Value.ToString = "-" Then
				
				MsgBox("Specialty cannot be deleted. Atleast one specialty must exist")
				Exit Sub
			End If
			If Msgbox("Are you sure you want to delete the Specialty?",vbYesNo) = MsgBoxResult.Yes Then
				' The DELETE runs only if this dialog, given the table name and key, reports ok.
				Dim frmConData As new Connected_Data("series")
				frmConData.key = id
				frmConData.ShowDialog
				If frmConData.ok Then
					If RunQuery("DELETE FROM series WHERE id="&id &"; ", False, False) Then
						' The form stays disabled while LoadData and LoadSubjects refresh the
						' data.
						Enabled = False
						XMessagebox("Specialty deleted!", 2, Nothing)
						LoadData("series","sections_id="&sch, "")
						LoadSubjects
						Enabled = true
					Else
						MsgBox("Specialty could not be deleted!",vbCritical)
					End If
				Else
					MsgBox("Specialty could not be deleted!",vbCritical)
				End If
				frmConData.Dispose
			End If
			
		End If
	End Sub

	
End Class
