Imports MySql.Data.MySqlClient

Public Class In_exp_Entry
    Public OK As Boolean = False
    ''' <summary>
    ''' 0 means a new entry. A positive value loads that in_exp row on Load and makes Save update
    ''' it.
    ''' </summary>
    Public ID As Integer = 0
    Private income As Boolean
    ''' <summary>
    ''' Head id to preselect in the combo. When editing, Load replaces it with the record's own
    ''' head.
    ''' </summary>
    Private group As Integer

    Public Sub New(ByVal _income As Boolean, ByVal _group As Integer, ByVal headDescription As String)
        InitializeComponent()
        income = _income
        group = _group
        ' For example, an expense with head "Stationery" gets the title "Expense - Stationery". An
        ' empty head description gives just "Income" or "Expense".
        Me.Text = IIf(income, "Income", "Expense") & IIf(headDescription = "", "", " - " & headDescription)
    End Sub

    Public Sub In_exp_EntryLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' Spender is an expense field only, as in the register's grid.
        label4.Visible = Not income
        textBox3.Visible = Not income
        If ID > 0 Then
            ' In the all-heads view group is -1, so the head comes from the record itself.
            Dim dt As DataTable = getdatatable("SELECT budgethead_id, description, amount, spender, destination, dt FROM in_exp WHERE id=" & ID, "", True, 0)
            If dt.Rows.Count > 0 Then
                With dt.Rows(0)
                    ' The head is read before LoadCombo runs at the end of Load, so the combo
                    ' preselects the record's own head and not the caller's group.
                    group = .Item("budgethead_id")
                    textBox1.Text = .Item("description").ToString
                    ' The stored amount goes through xVal and is then formatted by Money for
                    ' display.
                    textBox2.Text = Money(xVal(.Item("amount")))
                    textBox3.Text = .Item("spender").ToString
                    textBox4.Text = .Item("destination").ToString
                    ' A NULL date leaves the picker at its default value.
                    If .Item("dt") IsNot DBNull.Value Then dateTimePicker1.Value = .Item("dt")
                End With
            End If
        End If
        ' Only heads of the same kind are offered, because the filter concatenates the Boolean
        ' into "income=True" or "income=False".
        LoadCombo(comboBox1, "budgethead", "description", "id", group, "income=" & income, "description", "")
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        ' Save needs a head, a non-blank description and an amount that xVal reads as above zero.
        ' Otherwise nothing is written.
        If comboBox1.SelectedIndex < 0 Or textBox1.Text.Trim = "" Or xVal(textBox2.Text) <= 0 Then
            MsgBox("Please choose the budget head and enter the description and the amount.")
            Exit Sub
        End If
        Using MyDB As New TalneVel
            Try
                If ID > 0 Then
                    MyDB.SQL = "UPDATE in_exp SET budgethead_id=@bh, description=@d, amount=@a, spender=@s, destination=@ds, dt=@dt WHERE id=@id;"
                Else
                    ' A new entry is tied to the current academic year. An update keeps the year
                    ' the entry already has.
                    MyDB.SQL = "INSERT INTO in_exp (acadyears_id, budgethead_id, description, amount, spender, destination, dt) VALUES (@ay, @bh, @d, @a, @s, @ds, @dt);"
                End If
                MyDB.InitializeCommand()
                MyDB.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                MyDB.AddParameter("@bh", MySqlDbType.Int32, 11, comboBox1.SelectedValue)
                MyDB.AddParameter("@d", MySqlDbType.VarChar, 255, textBox1.Text.Trim)
                MyDB.AddParameter("@a", MySqlDbType.Decimal, 15, xVal(textBox2.Text))
                ' Income entries always store an empty spender, even if the hidden box still holds
                ' text.
                MyDB.AddParameter("@s", MySqlDbType.VarChar, 100, IIf(income, "", textBox3.Text))
                MyDB.AddParameter("@ds", MySqlDbType.VarChar, 255, textBox4.Text)
                MyDB.AddParameter("@dt", MySqlDbType.DateTime, 20, dateTimePicker1.Value)
                ' The insert and update share one parameter list: @id is used only by the update
                ' and @ay only by the insert.
                MyDB.AddParameter("@id", MySqlDbType.Int32, 11, ID)
                MyDB.OpenConnection()
                MyDB.Command.ExecuteNonQuery()
                MyDB.CloseConnection()
                OK = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Save entry")
                Exit Sub
            End Try
        End Using
        Me.Close()
    End Sub

    Public Sub TextBox2KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Keystrokes in the amount box go through the shared number handler.
        number(sender, e)
    End Sub
End Class
