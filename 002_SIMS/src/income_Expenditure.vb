' Lists income or expense entries for the current academic year, either across all budget heads or
' for one head, and shows spending against a budget limit on a gauge. LoadGroups fills comboBox1
' from the budgethead table, putting an all-heads entry (-1) first and an add-new entry (0) last.
' Picking a head stores it in group and calls LoadIn_Exp, which queries in_exp, fills the grid,
' totals the amounts and sets the gauge and labels. The Income flag chooses which heads and rows
' are read and hides the gauge for income. The date filter (DR, comboBox2 and the two pickers)
' narrows the query, and edit and delete act on the row last under the mouse, which is held in pp.
Public Partial Class income_Expenditure
    ''' <summary>
    ''' Backs comboBox1; the "id" and "des" columns match the ValueMember and DisplayMember set in
    ''' LoadGroups.
    ''' </summary>
    Dim _dt As New DataTable
    Public Income As Boolean = False
    ''' <summary>
    ''' Selected budget head id, where -1 means all heads; 0 is never stored, because choosing 0
    ''' opens the add dialog instead.
    ''' </summary>
    Dim group As Integer = 0
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        _dt.Columns.Add("id")
        _dt.Columns.Add("des")

        ' Hovering over the gauge's inner button also shows panel4, so the detail panel appears
        ' over the gauge or its button alike.
        AddHandler progressLevel1.button1.MouseHover, AddressOf ProgressLevel1MouseHover
    End Sub
    ''' <summary>
    ''' Rebuilds the grid, the total and the gauge from the database, and is called again after any
    ''' change to the head, the filter, the dates or an entry.
    ''' </summary>
    Public Sub LoadIn_Exp()
        Dim totalAmt As Decimal = 0

        If Income = True Then
            progressLevel1.Visible = False
            label4.Visible = False
        End If

        'income
        dataGridView1.Rows.Clear()
        Using uu As New TalneVel
            Try
                Dim where As String = ""
                ' Dates are added only while the filter is open and comboBox2 is "Today" (2) or
                ' "Date Range" (3); "Current Academic Year" (1) relies on the acadyears_id
                ' condition alone. The range runs from the start of the first picker's day to the
                ' last second of the second picker's day.
                If DR = True And comboBox2.SelectedValue > 1 Then
                    where = " And dt >= '" & Format(dateTimePicker1.Value, "yyyy-MM-dd") & " 00:00:00' AND dt <= '" & Format(dateTimePicker2.Value, "yyyy-MM-dd") & " 23:59:59' "
                End If

                ' For all heads, the join with budgethead filters on the head's income flag; for
                ' one head, the head id alone picks the rows, so no income condition is used.
                If group = "-1" Then
                    uu.SQL = "SELECT in_exp.id, acadyears_id, budgethead_id, spender, in_exp.description, destination, amount, dt FROM in_exp, budgethead"
                    uu.SQL &= " WHERE budgethead.id = budgethead_id AND income = " & Income & " AND acadyears_id = " & CurrentAcadYear & where & ";"
                Else
                    uu.SQL = "SELECT id, acadyears_id, budgethead_id, spender, description, destination, amount, dt FROM in_exp"
                    uu.SQL &= " WHERE budgethead_id = " & group & " AND acadyears_id = " & CurrentAcadYear & where & ";"
                End If

                uu.InitializeCommand()
                uu.OpenConnection()
                uu.DataReader = uu.Command.ExecuteReader()

                ' Rows.Add appends one empty row per record, and ii is that row's index; the grid
                ' was cleared above, so it starts at 0.
                Dim ii As Integer = 0
                If uu.DataReader.HasRows Then
                    While uu.DataReader.Read()

                        dataGridView1.Rows.Add()
                        ' Grid columns are id, year, head, description, formatted amount, spender,
                        ' destination and date; delete and edit read the id from cell 0, and the
                        ' delete prompt shows cell 3.
                        dataGridView1.Rows(ii).Cells(0).Value = uu.DataReader.GetValue(0).ToString
                        dataGridView1.Rows(ii).Cells(1).Value = uu.DataReader("acadyears_id")
                        dataGridView1.Rows(ii).Cells(2).Value = uu.DataReader("budgethead_id")
                        dataGridView1.Rows(ii).Cells(3).Value = uu.DataReader.GetValue(4).ToString
                        dataGridView1.Rows(ii).Cells(4).Value = Money(uu.DataReader("amount"))
                        dataGridView1.Rows(ii).Cells(5).Value = uu.DataReader("spender").ToString
                        dataGridView1.Rows(ii).Cells(6).Value = uu.DataReader("destination").ToString
                        dataGridView1.Rows(ii).Cells(7).Value = Format(uu.DataReader("dt"), "yyyy-MM-dd")

                        ' Sums the raw amount rather than the formatted text held in cell 4.
                        totalAmt += uu.DataReader("amount")
                        ii += 1
                    End While
                End If
                ' On an exception the catch only shows the message, and the Using block still
                ' disposes uu.
                uu.DataReader.Close()
                uu.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Data error")
            End Try

            ' With all heads selected, adding an entry is disabled, because a new entry needs one
            ' specific head.
            If group = "-1" Then
                'All
                button1.Enabled = False
                addItemToolStripMenuItem.Enabled = False

                progressLevel1.Level = 0
                ' Sum of every budget_limit amount for the year, kept as text; when it is empty,
                ' or for income, the gauge and label4 are hidden.
                Dim sb As String = DSum("budget_limit", "amount", "ay=" & CurrentAcadYear, True).ToString
                If sb = "" Or Income Then
                    label4.Visible = False
                    progressLevel1.Level = 0
                    progressLevel1.Visible = False
                Else
                    label4.Visible = True
                    progressLevel1.Visible = True

                    'Scholarship
                    Dim scholarship As Decimal = 0
                    scholarship = xVal(DSum("payment", "amt", "yr=" & CurrentAcadYear & " And comt='scholarship'", False))
                    ' Scholarship payments for the year count as spending only in the all-heads
                    ' view. For example, a limit of 10000, listed expenses of 6000 and
                    ' scholarships of 1500 give Level 7500/10000*100 = 75, and label11 shows 2500
                    ' remaining.
                    progressLevel1.Level = (totalAmt + scholarship) / Val(sb) * 100
                    label7.Text = Money(Val(sb))
                    label9.Text = Money(totalAmt + scholarship)
                    label11.Text = Money(Val(sb) - (totalAmt + scholarship))
                End If

            Else
                'One Budget Head
                button1.Enabled = True
                addItemToolStripMenuItem.Enabled = True

                ' For one head, the limit is that head's own budget_limit row for the year, and
                ' scholarships are not added.
                Dim sb As String = Dlookup("amount", "budget_limit", "ay=" & CurrentAcadYear & " AND bh_id=" & group, False).ToString
                If sb = "" Or Income = True Then
                    progressLevel1.Level = 0
                    progressLevel1.Visible = False
                    label4.Visible = False
                Else

                    label4.Visible = True
                    progressLevel1.Visible = True
                    ' Overspending is not capped: a limit of 2000 against a total of 2500 gives
                    ' Level 125, and label11 shows -500.
                    progressLevel1.Level = totalAmt / Val(sb) * 100
                    label7.Text = Money(Val(sb))
                    label9.Text = Money(totalAmt)
                    label11.Text = Money(Val(sb) - totalAmt)
                End If

            End If
        End Using

        ' Whatever the branches above set, income always hides the gauge; for expenses a negative
        ' level is raised to 0, while levels above 100 are left as they are.
        If Income = True Then
            progressLevel1.Visible = False
            label4.Visible = False
        Else
            If progressLevel1.Level < 0 Then progressLevel1.Level = 0
        End If

        ' Shows whatever was summed, including a partial total if the read failed midway.
        textBox1.Text = Money(totalAmt)
    End Sub
    ''' <summary>
    ''' grp reselects that head after the reload; the default of -1 skips the explicit selection.
    ''' </summary>
    Public Sub LoadGroups(Optional grp As Integer = -1)

        If Income = True Then
            label1.Text = "Income"
            dataGridView1.Columns(5).Visible = False
        Else
            label1.Text = "Expense"
            dataGridView1.Columns(5).Visible = True
        End If

        _dt.Rows.Clear()
        Dim ix As Integer = 0
        ' Sentinel row -1 stands for all budget heads and always comes first.
        _dt.Rows.Add()
        _dt.Rows(ix)(0) = "-1"
        _dt.Rows(ix)(1) = "<All Budget Heads>"
        ix += 1

        Using mm As New TalneVel
            Try
                mm.SQL = "SELECT id, description, income FROM budgethead WHERE income = " & Income & ";"
                mm.InitializeCommand()
                mm.OpenConnection()
                mm.DataReader = mm.Command.ExecuteReader()

                If mm.DataReader.HasRows Then
                    While mm.DataReader.Read
                        _dt.Rows.Add()
                        _dt.Rows(ix)(0) = mm.DataReader.GetValue(0).ToString
                        ' Display text is "id - description", while the value is the bare id.
                        _dt.Rows(ix)(1) = mm.DataReader.GetValue(0).ToString & " - " & mm.DataReader.GetValue(1).ToString
                        ix += 1
                    End While
                End If
                mm.DataReader.Close()
                mm.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Budget Head error")
            End Try
        End Using

        ' Sentinel row 0 always comes last and opens the add dialog when chosen.
        _dt.Rows.Add()
        _dt.Rows(ix)(0) = "0"
        _dt.Rows(ix)(1) = "<Add New Budget Head>"

        ' Clearing DataSource first makes the combo rebind, because _dt is the same object on
        ' every call.
        comboBox1.DataSource = Nothing
        comboBox1.DataSource = _dt
        comboBox1.DisplayMember = "des"
        comboBox1.ValueMember = "id"
        If grp > -1 Then comboBox1.SelectedValue = grp
    End Sub
    ''' <summary>
    ''' Value 0 opens the add dialog and then restores the previous group, so the sentinel never
    ''' stays selected; any other value becomes group and reloads the grid. Exceptions are caught
    ''' and ignored.
    ''' </summary>
    Public Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            If comboBox1.SelectedIndex > -1 Then
                Dim selectedvalue As Integer = comboBox1.SelectedValue.ToString()

                If selectedvalue = 0 Then
                    'Add new Budget head
                    Dim ff As New In_Exp_Group(Income)
                    ff.ShowDialog()
                    If ff.OK = True Then
                        LoadGroups()
                    End If
                    comboBox1.SelectedValue = group
                Else
                    group = selectedvalue
                    LoadIn_Exp()
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the head-management dialog and reloads the heads on OK, without passing the current
    ''' head back to LoadGroups.
    ''' </summary>
    Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim ff As New In_Exp_Groups(Income)
        ff.ShowDialog()
        If ff.OK Then
            LoadGroups()
        End If
    End Sub
    ''' <summary>
    ''' Opens a new entry for the current head with its description; button1 is enabled only when a
    ''' single head is selected.
    ''' </summary>
    Public Sub Button1Click(sender As Object, e As EventArgs)
        Dim fff As New In_exp_Entry(Income, group, Dlookup("description", "budgethead", "id=" & group, False))
        fff.ShowDialog()
        If fff.OK Then LoadIn_Exp()
        fff.Dispose()
    End Sub
    Public Sub ExportToExcelToolStripMenuItemClick(sender As Object, e As EventArgs)
        DGV_TO_EXCEL(dataGridView1, False, "")
    End Sub
    ''' <summary>
    ''' True while the date filter panel is open; LoadIn_Exp and printing both read it.
    ''' </summary>
    Dim DR As Boolean = False
    ''' <summary>
    ''' Toggles the filter panel. Opening it resets comboBox2 to "Current Academic Year" with the
    ''' pickers hidden, so the reload that follows shows the whole year.
    ''' </summary>
    Public Sub Button2Click(sender As Object, e As EventArgs)
        If DR = True Then
            button2.Text = "Filter By Date"
            DR = False
            label17.Visible = False
            label18.Visible = False
            dateTimePicker1.Visible = False
            dateTimePicker2.Visible = False

            panel3.Visible = False
        Else
            button2.Text = "Close Filter"
            DR = True
            label17.Visible = False
            label18.Visible = False
            dateTimePicker1.Visible = False
            dateTimePicker2.Visible = False

            panel3.Visible = True
            StandardDate()
        End If
        LoadIn_Exp()
    End Sub
    ''' <summary>
    ''' Rebuilds comboBox2's three choices; ids 1-3 match the Select Case in
    ''' ComboBox2SelectionChangeCommitted and the "&gt; 1" tests in LoadIn_Exp and printing.
    ''' </summary>
    Private Sub StandardDate()
        Dim dt As New DataTable
        dt.Columns.Add("id")
        dt.Columns.Add("des")

        Dim i As Integer = 0
        dt.Rows.Add()
        dt.Rows(i)(0) = 1
        dt.Rows(i)(1) = "Current Academic Year"
        i += 1

        dt.Rows.Add()
        dt.Rows(i)(0) = 2
        dt.Rows(i)(1) = "Today"
        i += 1

        dt.Rows.Add()
        dt.Rows(i)(0) = 3
        dt.Rows(i)(1) = "Date Range"

        comboBox2.DataSource = dt
        comboBox2.ValueMember = "id"
        comboBox2.DisplayMember = "des"
        comboBox2.SelectedValue = 1
    End Sub
    Public Sub DateTimePicker1ValueChanged(sender As Object, e As EventArgs)
        ' In "Today" mode only the first picker is visible, so the second is kept equal to it and
        ' the range covers a single day.
        If comboBox2.SelectedValue = 2 Then dateTimePicker2.Value = dateTimePicker1.Value
        LoadIn_Exp()
    End Sub
    Public Sub DateTimePicker2ValueChanged(sender As Object, e As EventArgs)
        LoadIn_Exp()
    End Sub

    ''' <summary>
    ''' Copies the visible grid columns into fDS behind a leading SN column. Column 5 is hidden
    ''' during the copy, so spender is never printed, and it is shown again afterwards only for
    ''' expenses.
    ''' </summary>
    Public Sub PrintToolStripMenuItemClick(sender As Object, e As EventArgs)
        Using dp As New Printting.Income_Expense()
            dp.fDS.Rows.Clear()
            dp.fDS.Columns.Clear()

            Dim kk As String = "SN"
            dp.fDS.Columns.Add(kk)

            Dim ic As Integer
            Dim jc As Integer
            Dim cc As Integer = 1

            dataGridView1.Columns(5).Visible = False
            For jc = 0 To dataGridView1.Columns.Count - 1
                If (dataGridView1.Columns(jc).Visible) Then
                    kk = dataGridView1.Columns(jc).Name
                    dp.fDS.Columns.Add(kk)
                End If
            Next

            For ic = 0 To dataGridView1.Rows.Count - 1
                dp.fDS.Rows.Add()
                ' SN numbers rows from 1, and cc restarts at 1 so the grid values land after SN.
                dp.fDS.Rows(ic)(0) = ic + 1
                cc = 1

                For jc = 0 To dataGridView1.Columns.Count - 1
                    If (dataGridView1.Columns(jc).Visible) Then
                        dp.fDS.Rows(ic)(cc) = dataGridView1.Rows(ic).Cells(jc).Value
                        cc = cc + 1
                    End If
                Next
            Next
            dp.preview = True
            dp.p_from = ""
            dp.P_of = ""
            dp.p_to = ""
            If Income = True Then
                dp.P_of = "Other Income Account"
            Else
                dp.P_of = "Expense Account"
                dataGridView1.Columns(5).Visible = True
            End If

            ' Only a real head id adds its description to the title; all heads (-1) keeps the
            ' plain title.
            If group > 0 Then
                dp.P_of = dp.P_of & ": " & Dlookup("description", "budgethead", "id=" & group, False)
            End If

            If DR = True AndAlso comboBox2.SelectedValue > 1 Then
                dp.p_from = dateTimePicker1.Text
                dp.p_to = dateTimePicker2.Text
                ' For a single day the "to" date is blanked, so only the "from" date is shown.
                If dateTimePicker1.Text = dateTimePicker2.Text Then dp.p_to = ""
            End If

            dp.PrintSheet("")
        End Using
    End Sub
    ''' <summary>
    ''' Together with MouseEnter and MouseLeave, this shows panel4 while the pointer is over the
    ''' gauge and hides it when the pointer leaves.
    ''' </summary>
    Public Sub ProgressLevel1MouseHover(sender As Object, e As EventArgs)
        panel4.Visible = True
    End Sub
    Public Sub ProgressLevel1MouseLeave(sender As Object, e As EventArgs)
        panel4.Visible = False
    End Sub
    Public Sub ProgressLevel1MouseEnter(sender As Object, e As EventArgs)
        panel4.Visible = True
    End Sub
    ''' <summary>
    ''' "Today" sets both pickers to today, while "Date Range" keeps the current picker values;
    ''' every choice then reloads the grid.
    ''' </summary>
    Public Sub ComboBox2SelectionChangeCommitted(sender As Object, e As EventArgs)
        Select Case CInt(comboBox2.SelectedValue)
            Case 1
                label17.Visible = False
                label18.Visible = False
                dateTimePicker1.Visible = False
                dateTimePicker2.Visible = False
            Case 2
                label17.Text = "Date"
                label17.Visible = True
                dateTimePicker1.Visible = True

                label18.Visible = False
                dateTimePicker2.Visible = False

                dateTimePicker1.Value = Date.Today
                dateTimePicker2.Value = Date.Today
            Case 3
                label17.Text = "From"
                label17.Visible = True
                label18.Visible = True
                dateTimePicker1.Visible = True
                dateTimePicker2.Visible = True
        End Select
        LoadIn_Exp()
    End Sub
    Public Sub EditItemToolStripMenuItemClick(sender As Object, e As EventArgs)
        edit()
    End Sub
    ''' <summary>
    ''' Acts on the row last entered by the mouse (pp), not on the selected row. It asks using the
    ''' description in cell 3, deletes by the id in cell 0, then reloads.
    ''' </summary>
    Public Sub DeleteItemToolStripMenuItemClick(sender As Object, e As EventArgs)
        If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
        Dim uu As Integer = pp.RowIndex

        If MsgBox("Are you sure you want to delete '" & dataGridView1.Rows(uu).Cells(3).Value & "' from the list?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            DB_Structure.DBSQL("DELETE FROM in_exp WHERE id = " & dataGridView1.Rows(uu).Cells(0).Value)
            LoadIn_Exp()
        End If
    End Sub
    ''' <summary>
    ''' Updated on every cell mouse-enter; header cells give a RowIndex of -1, which edit and delete
    ''' reject.
    ''' </summary>
    Private pp As DataGridViewCellEventArgs = Nothing
    Public Sub DataGridView1CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs)
        pp = e
    End Sub
    Public Sub DataGridView1CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        edit()
    End Sub
    ''' <summary>
    ''' Opens the entry dialog for the hovered row, with its ID taken from cell 0, and reloads the
    ''' grid when the dialog reports OK.
    ''' </summary>
    Public Sub edit()
        If pp Is Nothing OrElse pp.RowIndex < 0 Then Exit Sub
        Dim uu As Integer = pp.RowIndex

        Dim fff As New In_exp_Entry(Income, group, Dlookup("description", "budgethead", "id=" & group, False))
        fff.ID = dataGridView1.Rows(uu).Cells(0).Value
        fff.ShowDialog()
        If fff.OK Then LoadIn_Exp()
        fff.Dispose()
    End Sub
End Class
