' Lets the user add, edit and delete a subject's competencies one term at a time, keeping the rows
' in CompDT and queuing matching SQL statements in Trans instead of running them. Filter sorts
' CompDT by term and order, shows the chosen term's rows in the grid with each row's index into
' the sorted table in a fourth cell, and then swaps CompDT for that sorted copy so the index stays
' valid. Edit and delete find their row through pp, which is set by entering a cell or
' right-clicking a row. Both rely on Filter having run since the table last changed. OK tells the
' caller that something may have been queued.
Public Partial Class SubjectCompetencies

    ''' <summary>
    ''' Set True whenever the add or edit dialog has been shown, and after a confirmed delete.
    ''' </summary>
    Public OK As Boolean = False
    ''' <summary>
    ''' Needs the columns term, corder, weight and description. Filter replaces this with a sorted
    ''' copy, so read the field back after the form closes rather than keeping the table that was
    ''' passed in.
    ''' </summary>
    Public CompDT As DataTable
    ''' <summary>
    ''' Statements are only appended here, in the order the changes were made.
    ''' </summary>
    Public Trans As List(Of String)

    Public sub new()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
        AddHandler Me.dataGridView1.CellMouseDown, AddressOf DataGridView1CellMouseDown
    End Sub

    ''' <summary>
    ''' A right-click on a row makes that row the one the row menu acts on.
    ''' </summary>
    Private Sub DataGridView1CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            ' Clicking the row header gives column index -1, so it is clamped to 0 to name a real
            ' cell. Later code reads only RowIndex.
            pp = New DataGridViewCellEventArgs(Math.Max(e.ColumnIndex, 0), e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' The sorted table built by Filter. After Filter it is the same table as CompDT, so the
    ''' indices held in grid column 3 address both.
    ''' </summary>
    Private cDT As DataTable

    Private Shared Function SqlText(value As Object) As String
        ' Backslashes are doubled first, then single quotes, so O'Brien becomes O''Brien and stays
        ' inside the quoted SQL literal.
        Return Convert.ToString(value).Replace("\", "\\").Replace("'", "''")
    End Function

    Public Sub Button1Click(sender As Object, e As EventArgs) 'ADD Competency
        Me.BackColor = clor : Call FormStyle(Me)
        Dim CA As AddSubjectCompetency
        Dim R As New Hashtable, fs As Boolean, Corder As Integer = 1
        ' Finds the smallest order number from 1 upward that is not shown in the grid. With orders
        ' 1, 2 and 4 on screen, the loop stops at 3. Only the current term's rows are checked,
        ' because the grid holds only those.
        Do
            fs = False
            For i As Integer = 0 To Me.dataGridView1.Rows.Count - 1
                If Me.dataGridView1.Rows(i).Cells(0).Value = Corder Then fs = True
            Next
            If fs = False Then Exit Do
            Corder += 1
        Loop
        R.Add("corder", Corder)
        R.Add("weight", 1)
        R.Add("description", "")
        ' Term numbers are the combo index plus one, so First Term is 1.
        CA = New AddSubjectCompetency : CA.R = R : CA.cls = Me.cls : CA.ser = Me.ser : CA.subj = Me.subj : CA.term = Me.comboBox1.SelectedIndex + 1 : CA.ShowDialog(Me)
        If CA.OK = True Then
            OK = True
            ' The index the new row takes at the end of the table.
            Dim cc As Integer = CompDT.Rows.Count
            CompDT.Rows.Add()
            CompDT.Rows(cc).Item("term") = comboBox1.SelectedIndex + 1
            CompDT.Rows(cc).Item("corder") = CA.R("corder")
            CompDT.Rows(cc).Item("weight") = CA.R("weight")
            CompDT.Rows(cc).Item("description") = CA.R("description")
            Trans.Add(String.Format("INSERT IGNORE INTO competency (cls, ser, subj, term, corder, description, weight, ay) VALUES ({0}, {1}, {2}, {3}, {4}, '{5}', {6}, {7});", _
                                    cls, _
                                    ser, _
                                    subj, _
                                    CompDT.Rows(cc).Item("term"), _
                                    CompDT.Rows(cc).Item("corder"), _
                                    SqlText(CompDT.Rows(cc).Item("description")), _
                                    CompDT.Rows(cc).Item("weight"), _
                                    CurrentAcadYear))
            ' Re-sorting places the new row by its order and gives it a valid index in column 3.
            Call filter()
        End If
        CA.Dispose()
        OK = True
    End Sub
    Dim pp As DataGridViewCellEventArgs = Nothing
    Public cls, ser, subj As Integer
    Public Sub SubjectCompetenciesLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor : Call FormStyle(Me)
        Me.comboBox1.Items.Add("First Term")
        Me.comboBox1.Items.Add("Second Term")
        Me.comboBox1.Items.Add("Third Term")
        ' CurrentTerm must be 1 to 3, since any other value is outside the combo's range and
        ' throws here.
        Me.comboBox1.SelectedIndex = CurrentTerm - 1
        Call Filter()
    End Sub
    Public Sub Filter()
        Me.dataGridView1.Rows.Clear()
        Try
            If Me.comboBox1.SelectedIndex > -1 Then
                Dim dv As New DataView(CompDT)
                dv.Sort = "term, corder"
                cDT = dv.ToTable
                Dim j As Integer = 0
                Dim Ter As Integer = Me.comboBox1.SelectedIndex + 1
                For i As Integer = 0 To cDT.Rows.Count - 1
                    If cDT.Rows(i).Item("term") = Ter Then
                        Me.dataGridView1.Rows.Add()
                        Me.dataGridView1.Rows(j).ContextMenuStrip = Me.contextMenuStrip2
                        Me.dataGridView1.Rows(j).Cells(0).Value = cDT.Rows(i).Item("corder")
                        Me.dataGridView1.Rows(j).Cells(1).Value = cDT.Rows(i).Item("description")
                        Me.dataGridView1.Rows(j).Cells(2).Value = cDT.Rows(i).Item("weight")
                        ' Stores the row's position in the sorted table, not its position in the
                        ' grid.
                        Me.dataGridView1.Rows(j).Cells(3).Value = i
                        j += 1
                    End If
                Next
                ' From here on, CompDT and cDT are one table, which edit and delete depend on.
                CompDT = cDT
                Me.dataGridView1.ContextMenuStrip = If(j > 0, Me.contextMenuStrip2, Me.contextMenuStrip1)  ' the rows' menu on the grid: Mono opens no row menus
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Filtering by Term")
        End Try
    End Sub
    Public Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        Call filter()
    End Sub
    ''' <summary>
    ''' Remembers the last cell entered, so edit and delete know which grid row to act on.
    ''' </summary>
    Public Sub DataGridView1CellEnter(sender As Object, e As DataGridViewCellEventArgs)
        pp = e
    End Sub
    Public Sub AddCompetencyToolStripMenuItemClick(sender As Object, e As EventArgs)
        Call Button1Click(Nothing, Nothing)
    End Sub
    Public Sub AddCompetencyToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Call Button1Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The dialog gets only the values here. The order number cannot change, because the UPDATE
    ''' keys on the term and corder already stored in the row.
    ''' </summary>
    Public Sub EditCompetencyToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim CA As AddSubjectCompetency
        Dim R As New Hashtable
        R.Add("corder", dataGridView1.Rows(pp.RowIndex).Cells(0).Value)
        R.Add("weight", dataGridView1.Rows(pp.RowIndex).Cells(2).Value)
        R.Add("description", dataGridView1.Rows(pp.RowIndex).Cells(1).Value)
        CA = New AddSubjectCompetency : CA.R = R : CA.ShowDialog(Me)
        If CA.OK = True Then
            OK = True
            Dim i As Integer = Me.dataGridView1.Rows(pp.RowIndex).Cells(3).Value
            Me.CompDT.Rows(i).Item("weight") = CA.R("weight")
            Me.CompDT.Rows(i).Item("description") = CA.R("description")
            ' The key values fill placeholders 0 to 5 and the new weight and description fill 6
            ' and 7.
            Trans.Add(String.Format("UPDATE competency SET weight={6}, description='{7}' WHERE ay={0} AND cls={1} AND ser={2} AND subj={3} AND term={4} AND corder={5}", _
                                    CurrentAcadYear, cls, ser, subj, cDT.Rows(i).Item("term"), cDT.Rows(i).Item("corder"), CompDT.Rows(i).Item("weight"), SqlText(CompDT.Rows(i).Item("description"))))
            Call filter()
        End If
        CA.Dispose()
        OK = True
    End Sub
    Public Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Public Sub DataGridView1CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        ' pp stays Nothing until a cell has been entered, and editing reads pp.RowIndex.
        If e.RowIndex < 0 OrElse pp Is Nothing Then Exit Sub
        Call EditCompetencyToolStripMenuItemClick(Nothing, Nothing)
    End Sub
    Public Sub DeleteCompetencyToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim ter As Integer = Me.comboBox1.SelectedIndex + 1
        ' Style 4 shows Yes and No buttons, and 6 is the Yes answer.
        If MsgBox("Are you sure you want to remove the competency from the list?", 4) = 6 Then
            Try
                Dim rid As Integer = Me.dataGridView1.Rows(pp.RowIndex).Cells(3).Value, myData As DataTable
                ' Finds every registered student in this class and series who holds a mark for
                ' this competency.
                myData = getdatatable(String.Format("SELECT * FROM registration INNER JOIN result_competency ON (acadyears_id=c_ay AND students_snum=c_snum) WHERE acadyears_id={0} AND class_series_classes_id={1} AND class_series_series_id={2} AND c_subj={3} AND c_term={4} AND c_order={5}", _
                                                    CurrentAcadYear, cls, ser, subj, cDT.Rows(rid).Item("term"), cDT.Rows(rid).Item("corder")))
                For i As Integer = 0 To myData.Rows.Count - 1
                    Trans.Add(String.Format("DELETE FROM result_competency WHERE c_ay={0} AND c_subj={1} AND c_term={2} AND c_order={3} AND c_snum='{4}'", _
                                            myData.Rows(i).Item("c_ay"), myData.Rows(i).Item("c_subj"), myData.Rows(i).Item("c_term"), myData.Rows(i).Item("c_order"), SqlText(myData.Rows(i).Item("c_snum"))))
                    ' Each student's exam mark for the term becomes the weighted average of their
                    ' remaining marks, with weights of null marks left out. For example, 80 at
                    ' weight 2, 60 at weight 1 and one null give (160+60)/3 = 73.33. This
                    ' statement is queued after that student's mark is deleted, so the average
                    ' excludes it. The term comes from the combo, which matches the row's term
                    ' because the grid shows only that term.
                    Dim sqlstring As String = "UPDATE results SET exam{0} = (SELECT SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'"
                    Trans.Add(String.Format(sqlstring, ter, subj, CurrentAcadYear, SqlText(myData.Rows(i).Item("c_snum"))))
                Next
                Trans.Add(String.Format("DELETE FROM competency WHERE ay={0} AND cls={1} AND ser={2} AND subj={3} AND term={4} AND corder={5}", _
                                        CurrentAcadYear, cls, ser, subj, cDT.Rows(rid).Item("term"), cDT.Rows(rid).Item("corder")))
                ' Removed only after the statements above have read the term and order from cDT,
                ' which is this same table.
                Me.CompDT.Rows.RemoveAt(rid)
                Call filter()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error removing competency")
            End Try
            OK = True
        End If
    End Sub
End Class
