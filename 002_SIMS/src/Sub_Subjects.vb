' Lists the sub-subject offers for one cls, ser and subj, and lets the user add, edit or delete
' them. The caller sets those three keys before showing the form. Load puts the subject title in
' the label and fills the grid through LoadData. Add and edit open AddSubSubject with the same
' keys and reload when it reports OK. Delete runs its statement and reloads. Any change sets OK to
' True, so the caller can tell that data changed.
Partial Public Class Sub_Subjects

	Public cls,ser,subj      As Integer
    Public OK                As Boolean = False
    ''' <summary>
    ''' Holds the cell last entered by the mouse. Edit and delete act on the grid's current row, not
    ''' on its row.
    ''' </summary>
    Private cc               As System.Windows.Forms.DataGridViewCellEventArgs = Nothing
	
	Sub New()
		InitializeComponent()
		AddHandler Me.dataGridView1.CellMouseDown, AddressOf DataGridView1CellMouseDownRight
	End Sub
	
	Private Sub DataGridView1CellMouseDownRight(sender As Object, e As DataGridViewCellMouseEventArgs)
		' A right-click does not move the current cell on its own, so this makes the clicked cell
		' current before the row menu opens. Edit and delete read CurrentRow. Header cells have
		' index -1 and are skipped.
		If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
			Me.dataGridView1.CurrentCell = Me.dataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
		End If
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close
	End Sub
	
	Sub Button3Click(sender As Object, e As EventArgs)
        Dim f = New AddSubSubject
        f.cls = Me.cls
        f.ser = Me.ser
        f.subj = Me.subj
        f.ShowDialog(Me)
        ' Reload only when the dialog reports a save; OK stays set for whoever opened this form.
        If f.OK
            OK = True
            LoadData
        End If
        f.Dispose
	End Sub
	
	Sub Sub_SubjectsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        Me.label1.Text = Dlookup("subject_title","subjects","id=" & Me.subj, False)
        Me.LoadData
	End Sub
    '-------------------------------------------------------------------------------------
    Public Sub LoadData
        ' The grid is rebuilt from the database on every call, so each reload loses the current
        ' selection.
        Me.dataGridView1.Rows.Clear
        Using lb As New TalneVel
            Try
                lb.SQL = String.Format("SELECT * FROM `sub_subject_offers` WHERE cls={0} AND ser={1} AND subj={2};",Me.cls, Me.ser, Me.subj)
                lb.InitializeCommand
                lb.OpenConnection
                lb.DataReader = lb.Command.ExecuteReader
                If lb.DataReader.HasRows
                    ' v is the index of the row just added, which holds because the grid was
                    ' emptied first: the third record read lands at index 2.
                    Dim v As Integer = 0
                    While lb.DataReader.Read
                        Me.dataGridView1.Rows.Add
                        Me.dataGridView1.Rows(v).Cells(0).Value = lb.DataReader.Item("ssid")
                        Me.dataGridView1.Rows(v).Cells(1).Value = lb.DataReader.Item("ssname").ToString
                        Me.dataGridView1.Rows(v).Cells(2).Value = lb.DataReader.Item("ppd")
                        Me.dataGridView1.Rows(v).Cells(3).Value = lb.DataReader.Item("dpw")
                        ' Each row carries the menu, and CellMouseEnter copies it onto the grid
                        ' while that row is hovered.
                        Me.dataGridView1.Rows(v).ContextMenuStrip = Me.contextMenuStrip1
                        v+=1
                    End While
                End If
                lb.DataReader.Close
                lb.CloseConnection
            Catch ex As Exception
                ' On any failure the grid keeps the rows added before the error.
                MessageBox.Show(ex.Message,"Admin Load Subjects")
            End Try
        End Using
    End Sub
	
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
		cc=e
		dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
	End Sub
	
	Sub AddSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
		Button3Click(Nothing, Nothing)
	End Sub
	
	Sub EditSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim f = New AddSubSubject
        f.cls = Me.cls
        f.ser = Me.ser
        f.subj = Me.subj
        ' Unlike add, the dialog also gets the ssid from the first cell of the current row.
        f.ssid = CStr(Me.dataGridView1.CurrentRow.Cells(0).Value)
        f.ShowDialog(Me)
        If f.OK
            OK = True
            LoadData
        End If
        f.Dispose
	End Sub
	
	Sub DeleteSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
        If MsgBox("Are you sure you want to delete the subject?", MsgBoxStyle.YesNo,) = MsgBoxResult.Yes
            ' Deletes by the ssid that LoadData stored in the first cell of the current row.
            DB_Structure.DBSQL("DELETE FROM sub_subject_offers WHERE ssid=" & Me.dataGridView1.CurrentRow.Cells(0).Value)
            OK = True
            LoadData
        End If
	End Sub
	
	Sub DataGridView1CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
		If e.RowIndex < 0 Then Return
		' Relies on the click having made this row the current row. Header clicks give a row
		' index of -1 and are skipped above.
		EditSubjectToolStripMenuItemClick(Nothing, Nothing)
	End Sub
	
End Class
