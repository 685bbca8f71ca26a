Imports MySql.Data.MySqlClient

''' <summary>
''' Sets each expense head's budget for the current year beside what was spent. Editing a cell
''' recomputes its row and the totals, saving replaces the year's budget_limit rows, and two buttons
''' print.
''' </summary>
Public Class Annual_Budget
    Public Sub Annual_BudgetLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = "Annual Budget " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        ' Expense heads with their budget (budget_limit) and what was spent (in_exp) this year.
        Dim dt As DataTable = getdatatable("SELECT id, description, (SELECT amount FROM budget_limit WHERE ay=" & CurrentAcadYear & " AND bh_id=budgethead.id LIMIT 1) AS b," &
            " (SELECT COALESCE(SUM(amount), 0) FROM in_exp WHERE acadyears_id=" & CurrentAcadYear & " AND budgethead_id=budgethead.id) AS x FROM budgethead WHERE income <> 1 ORDER BY id", "", True, 0)
        dataGridView1.Rows.Clear()
        For Each r As DataRow In dt.Rows
            ' Grid columns are 0 id, 1 description, 2 budget and 3 spent; Calc fills 4 remaining
            ' and 5 percent executed.
            Dim i As Integer = dataGridView1.Rows.Add(r("id"), r("description").ToString, Money(xVal(r("b"))), Money(xVal(r("x"))))
            Calc(i)
        Next
        Totals()
    End Sub

    Private Sub Calc(ByVal i As Integer)
        With dataGridView1.Rows(i)
            ' Remaining is budget minus spent, and the percentage is spent / budget × 100. For
            ' example, 200000 and 50000 give 150000 and "25.0 %"; a budget of 0 leaves the
            ' percentage blank instead of dividing by zero.
            Dim b As Decimal = xVal(.Cells(2).Value), x As Decimal = xVal(.Cells(3).Value)
            ' Reformats a budget the user has just typed.
            .Cells(2).Value = Money(b)
            .Cells(4).Value = Money(b - x)
            .Cells(5).Value = If(b > 0, Format(x / b * 100, "0.0") & " %", "")
        End With
    End Sub

    ''' <summary>Fills label2 with the budgeted, executed and remaining totals and the % executed.</summary>
    Private Sub Totals()
        Dim b, x As Decimal
        For Each r As DataGridViewRow In dataGridView1.Rows
            b += xVal(r.Cells(2).Value)
            x += xVal(r.Cells(3).Value)
        Next
        ' Tag keeps the four strings so the print buttons can reuse them.
        label2.Tag = New String() {Money(b), Money(x), Money(b - x), If(b > 0, Format(x / b * 100, "0.0") & " %", "")}
        label2.Text = "Budgeted: " & label2.Tag(0) & "    Executed: " & label2.Tag(1) & "    Remaining: " & label2.Tag(2) & "    " & label2.Tag(3)
    End Sub

    Public Sub DataGridView1CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        ' Recomputes the edited row and the totals after each edit.
        Calc(e.RowIndex)
        Totals()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Using db As New TalneVel
            Try
                db.InitializeTransaction()
                db.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                ' The year's limits are deleted and rewritten in one transaction, so a failure
                ' rolls back to the previous budget.
                db.ExecuteTransaction("DELETE FROM budget_limit WHERE ay=@ay;")
                For Each r As DataGridViewRow In dataGridView1.Rows
                    ' Only budgets above 0 are written, so clearing a head's budget removes its
                    ' limit.
                    If xVal(r.Cells(2).Value) > 0 Then db.ExecuteTransaction("INSERT INTO budget_limit (ay, bh_id, amount) VALUES (@ay, " & CInt(r.Cells(0).Value) & ", " & Regionalize(xVal(r.Cells(2).Value).ToString) & ");")
                Next
                db.CommitTransaction()
                XMessagebox("Budget saved.", 1, Nothing)
            Catch ex As Exception
                db.RollbackTransaction()
                MessageBox.Show(ex.Message, "Annual budget")
            End Try
        End Using
    End Sub

    ''' <summary>button3 prints the budget; button4 the budget with what was executed.</summary>
    Public Sub Button3Click(sender As Object, e As EventArgs)
        dataGridView1.EndEdit()
        Using p As New Printting.Annual_Budget
            ' AnnBudget is True for button3 and False for button4.
            p.AnnBudget = (sender Is button3)
            For c As Integer = 0 To 5
                p.fDS.Columns.Add(dataGridView1.Columns(c).HeaderText)
            Next
            ' The sheet prints row cnt - i on pass i, so the rows go in last first.
            For i As Integer = dataGridView1.Rows.Count - 1 To 0 Step -1
                ' Each row's six cells are passed to the sheet as strings.
                p.fDS.Rows.Add(Enumerable.Range(0, 6).Select(Function(c) CStr(dataGridView1.Rows(i).Cells(c).Value)).ToArray)
            Next
            ' cnt is the index of the last row.
            p.cnt = p.fDS.Rows.Count - 1
            p.P_of = IIf(p.AnnBudget, "Annual Budget", "Budget Execution")
            p.p_from = ""
            p.p_to = ""
            ' The totals come from the strings Totals kept in label2.Tag.
            p.ta = label2.Tag(0) : p.ae = label2.Tag(1) : p.ar = label2.Tag(2) : p.pe = label2.Tag(3)
            p.preview = True
            p.PrintSheet()
        End Using
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
