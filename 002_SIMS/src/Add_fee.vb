''' <summary>
''' Lets the user pick a fee item and an amount, then hands them back to the caller. The combo box
''' is bound to the fee_items table, and picking an item copies its default amount into the text
''' box, where the user may change it. Saving puts the description, amount and item id into item and
''' sets ok. The link opens Add_Fee_Item; when that form reports ok, the list is reloaded and the
''' new item is selected by the id the form returns.
''' </summary>
Public Class Add_fee
    Public ok As Boolean = False
    ''' <summary>0 description, 1 amount, 2 fee_items.i_id.</summary>
    Public item(2) As String
    Private items As New DataTable

    Public Sub Add_feeLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadItems(-1)
    End Sub

    Private Sub LoadItems(ByVal sel As Integer)
        ' Only rows with i_id above 0 are listed.
        items = getdatatable("SELECT i_id, description, default_amount FROM fee_items WHERE i_id > 0 ORDER BY description", "", True, 0)
        ' Clearing DataSource first makes the combo box rebind to the freshly loaded table instead
        ' of keeping the old one.
        comboBox1.DataSource = Nothing
        comboBox1.DataSource = items
        comboBox1.DisplayMember = "description"
        comboBox1.ValueMember = "i_id"
        ' With sel = -1 the binding's default selection (the first row, if any) stays.
        If sel > -1 Then comboBox1.SelectedValue = sel
    End Sub

    Public Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        ' The combo box index is used as a row index of items, which holds because the combo box
        ' is bound to items in the same order.
        If comboBox1.SelectedIndex > -1 Then textBox1.Text = Money(xVal(items.Rows(comboBox1.SelectedIndex)("default_amount")))
    End Sub

    Public Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim f As New Add_Fee_Item
        f.ShowDialog(Me)
        If f.ok Then LoadItems(f.id)
        f.Dispose()
    End Sub

    Public Sub TextBox1KeyPress(sender As Object, e As KeyPressEventArgs)
        number(sender, e)
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If comboBox1.SelectedIndex < 0 Then
            MsgBox("Please choose a fee item.")
            Exit Sub
        End If
        item(0) = comboBox1.Text
        item(1) = xVal(textBox1.Text).ToString
        item(2) = comboBox1.SelectedValue.ToString
        ok = True
        Me.Close()
    End Sub
End Class
