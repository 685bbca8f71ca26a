' Lists guardian records from the parent table in a grid, filtered by the words typed in the
' search box and split into pages of pageSize rows. LoadList rebuilds the grid, the page combo and
' the previous and next buttons on every call, and search edits, paging controls and dialog
' results all go through it. Adding and editing open a Student_parents_List dialog and reload the
' list only when that dialog reports OK. The row that editing and deleting act on is taken from
' the last hovered cell, stored in pp.
Public Partial Class student_parents
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
		' Each keystroke reloads from page 1, because LoadList is called with its default
		' arguments.
		AddHandler textBox1.TextChanged, Sub() LoadList()
	End Sub
	Sub Button44Click(sender As Object, e As EventArgs)
        Dim MainWindow As MainForm = CType(Application.OpenForms("MainForm"), MainForm)
        MainWindow.MainMenu(Nothing, Nothing)
    End Sub
	Sub Button1Click(sender As Object, e As EventArgs)
        Dim f As New Student_parents_List()
        f.ShowDialog(Me.FindForm)
        If f.OK Then
            Me.textBox1.Clear()
            Me.LoadList()
        End If
        f.Dispose()
    End Sub
	''' <summary>
	''' The filter is rebuilt from textBox1 on each call, so the page argument alone decides which
	''' slice is shown.
	''' </summary>
	Public Sub LoadList(Optional page As Integer = 1, Optional searchString As String = "")
        Me.dataGridView1.Rows.Clear()
        Try
            Dim searchText As String = Me.textBox1.Text
            Dim filter As String = ""
            Dim chrArray As Char() = New Char() {" "c}

            ' Each space-separated word adds its own LIKE clause joined with AND, so every word
            ' must appear in pname, and doubling single quotes keeps a word like O'Neil inside the
            ' SQL literal; "ann lee" gives " AND LOWER(pname) LIKE '%ann%' AND LOWER(pname) LIKE
            ' '%lee%'".
            For Each str1 As String In searchText.Split(chrArray, StringSplitOptions.RemoveEmptyEntries)
                If (str1.Length <= 0) Then
                    Continue For
                End If
                filter = String.Concat(filter, " AND LOWER(pname) LIKE '%", str1.ToLower().Replace("'", "''"), "%'")
            Next
            Me.pageNumber = page
            Dim num As Integer = 0
            ' "WHERE 1=1" lets the filter begin with AND whether or not any words were typed.
            Dim countTable As DataTable = DBmodule.getdatatable(String.Concat("SELECT COUNT(*) as c FROM parent WHERE 1=1 ", filter, ";"), "", True, 0)
            num = CInt(countTable.Rows(0).Item("c"))
            ' For example, 250 matches at 100 per page gives 2.5, rounded up to 3 pages, while
            ' zero matches still yields one page so the combo has an entry.
            If (num > 0) Then
                Me.pages = CInt(Math.Ceiling(CDbl(num) / CDbl(Me.pageSize)))
            Else
                Me.pages = 1
            End If
            Me.comboBox1.Items.Clear()

            For i As Integer = 1 To Me.pages
                Me.comboBox1.Items.Add(i)
            Next
            Me.comboBox1.SelectedItem = page
            ' Next is disabled on the last page and Previous on the first, which keeps
            ' Button3Click and Button2Click within 1..pages.
            If (Me.pageNumber >= Me.pages) Then
                Me.button3.Enabled = False
            Else
                Me.button3.Enabled = True
            End If
            If (Me.pageNumber <= 1) Then
                Me.button2.Enabled = False
            Else
                Me.button2.Enabled = True
            End If
            Dim str2 As String = "SELECT * FROM parent WHERE 1=1 " & filter & " ORDER BY LOWER(pname)"
            ' The offset skips the earlier pages, so page 3 skips 200 rows and shows rows 201 to
            ' 300.
            str2 = String.Concat(str2, " LIMIT ", CStr(Me.pageSize), " OFFSET ", CStr((page - 1) * Me.pageSize), ";")
            Dim dataTable1 As DataTable = DBmodule.getdatatable(str2, "", True, 0)
            ' Column 0 holds the id that editing and deleting read back from the hovered row.
            For i As Integer = 0 To dataTable1.Rows.Count - 1
                Me.dataGridView1.Rows.Add()
                Me.dataGridView1.Rows(i).Height = 25
                Me.dataGridView1.Rows(i).ContextMenuStrip = Me.contextMenuStrip2
                Me.dataGridView1.Rows(i).Cells(0).Value = dataTable1.Rows(i).Item("id")
                Me.dataGridView1.Rows(i).Cells(1).Value = dataTable1.Rows(i).Item("pname")
                Me.dataGridView1.Rows(i).Cells(2).Value = dataTable1.Rows(i).Item("telelephone1")
                Me.dataGridView1.Rows(i).Cells(3).Value = dataTable1.Rows(i).Item("telelephone2")
                Me.dataGridView1.Rows(i).Cells(4).Value = dataTable1.Rows(i).Item("email")
            Next
            Me.label3.Text = String.Concat("Showing ", CStr(dataTable1.Rows.Count), " of ", CStr(num))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Loading Guardians")

        End Try

    End Sub
	Sub Student_parentsLoad(sender As Object, e As EventArgs)
        
    End Sub
	Private pageSize As Integer = 100
	Private pages As Integer = 1
	Private pageNumber As Integer = 1
	Sub AddGuardianToolStripMenuItemClick(sender As Object, e As EventArgs)
        Me.Button1Click(Nothing, Nothing)
    End Sub
    Sub AddGuardianToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Me.Button1Click(Nothing, Nothing)
    End Sub
    Sub EditGuardianToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim f As New Student_parents_List()
        f.Edit = True
        f.ID = CInt(Me.dataGridView1.Rows(pp.RowIndex).Cells(0).Value)
        f.ShowDialog(Me.FindForm)
        If f.OK Then
            Me.textBox1.Clear()
            Me.LoadList()
        End If
        f.Dispose()
    End Sub
	Private pp As DataGridViewCellEventArgs = Nothing
	
	''' <summary>
	''' The stored event args give the row index that the context menu items and the double-click
	''' handler act on.
	''' </summary>
	Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
        pp = e
        dataGridView1.ContextMenuStrip = If(e.RowIndex < 0, Nothing, dataGridView1.Rows(e.RowIndex).ContextMenuStrip)  ' the hovered row's menu on the grid: Mono opens no row menus
    End Sub
    Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        EditGuardianToolStripMenuItemClick(Nothing, Nothing)
    End Sub
	Sub DeleteGuardianToolStripMenuItemClick(sender As Object, e As EventArgs)
        If MsgBox("Are you sure you want to delete the selected guardian?", vbYesNo) = MsgBoxResult.Yes Then
            Dim ok As Boolean = False
            ' Links in student_parent are deleted before the parent row inside one transaction, so
            ' a failure in either statement rolls back both.
            Using db As New TalneVel
                Try
                    Dim i As Integer = CInt(Me.dataGridView1.Rows(pp.RowIndex).Cells(0).Value)
                    db.InitializeTransaction()
                    db.ExecuteTransaction(String.Format("DELETE FROM student_parent WHERE parent_id={0};", i))
                    db.ExecuteTransaction(String.Format("DELETE FROM parent WHERE id={0};", i))
                    db.CommitTransaction()
                    ok = True
                Catch ex As Exception
                    db.RollbackTransaction()
                    MessageBox.Show(ex.Message, "Error Updating Deleting Guardian")
                End Try
            End Using
            ' The reload runs after the Using block, once the transaction's connection object has
            ' been disposed.
            If (ok) Then
                Me.textBox1.Clear()
                Me.LoadList()
            End If
        End If
    End Sub
	Sub Label2Click(sender As Object, e As EventArgs)
        
    End Sub
	Sub Button3Click(sender As Object, e As EventArgs)
		Me.LoadList(Me.pageNumber + 1, Me.textBox1.Text)
    End Sub
	Sub Button2Click(sender As Object, e As EventArgs)
		Me.LoadList(Me.pageNumber - 1, Me.textBox1.Text)
    End Sub
	Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
		If Me.comboBox1.SelectedIndex < 0 Then Return
		Dim p As Integer = 1
		' Combo items are the page numbers 1..pages, so the selected text parses directly to the
		' page to load.
		If Not Integer.TryParse(Me.comboBox1.Text, p) Then Return
		Me.LoadList(p, Me.textBox1.Text)
	End Sub
End Class
