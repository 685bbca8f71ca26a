Imports MySql.Data.MySqlClient

''' <summary>A class's fees for the current year (fee_setup), which registration charges: each item
''' applies to all students or to one gender, and to all, new or returning students (status 0/1/2).</summary>
Public Class Fee_Setup
    ''' <summary>
    ''' The class, series and stream keys are set by the caller; together with the current year they
    ''' choose which fee_setup rows are listed and inserted.
    ''' </summary>
    Public cls, ser, strm As Integer

    Public Sub Fee_SetupLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = Classname(cls, ser, strm) & " - " & Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
        ' As at registration (Register_student), the gender column is added on first use.
        If Not DB_Structure.TableExists("fee_setup", "gender", "") Then DB_Structure.DBSQL("ALTER TABLE fee_setup ADD gender int(2) NOT NULL DEFAULT '0'", "", True)
        LoadCombo(comboBox1, "gender", "gender_" & lng, "id", 0, "", "id", "All students")
        comboBox1.SelectedIndex = 0  ' "All students" (the list's ids are text, so the value 0 selects nothing)
        ' The status ids 0, 1 and 2 match the ELT mapping in LoadItems, where status+1 picks All,
        ' New or Returning.
        Dim st As New DataTable
        st.Columns.Add("id", GetType(Integer))
        st.Columns.Add("d")
        st.Rows.Add(0, "New and returning students")
        st.Rows.Add(1, "New students")
        st.Rows.Add(2, "Returning students")
        comboBox2.DataSource = st
        comboBox2.DisplayMember = "d"
        comboBox2.ValueMember = "id"
        LoadItems()
    End Sub

    Private Sub LoadItems()
        ' A gender of 0 shows as All, and any other value is looked up in the current language.
        ' Column 0 holds fee_setup.id; it is hidden but used by Button2Click to delete.
        dataGridView1.DataSource = getdatatable("SELECT fee_setup.id, fee_items.description AS Item, amount AS Amount, IF(gender = 0, 'All', (SELECT gender_" & lng & " FROM gender WHERE gender.id = fee_setup.gender)) AS Gender," &
            " ELT(status + 1, 'All', 'New', 'Returning') AS Students FROM fee_setup INNER JOIN fee_items ON (i_id = fee_items_i_id)" &
            " WHERE acadyears_id=" & CurrentAcadYear & " AND class_series_classes_id=" & cls & " AND class_series_series_id=" & ser & " AND class_series_streams_id=" & strm & " ORDER BY fee_setup.id", "", True, 0)
        dataGridView1.Columns(0).Visible = False
        ' The total adds every row's Amount, whatever its gender or status, so it can exceed what
        ' any one student pays. Tuition of 500 for all plus a uniform of 50 for new students shows
        ' 550.
        Dim t As Decimal = 0
        For Each r As DataGridViewRow In dataGridView1.Rows
            t += xVal(r.Cells(2).Value)
        Next
        label2.Text = "Total: " & Money(t)
    End Sub

    Public Sub Button1Click(sender As Object, e As EventArgs)
        Dim a As New Add_fee
        a.ShowDialog(Me)
        If a.ok Then
            Using db As New TalneVel
                Try
                    ' The fee item id comes from the dialog's item(2) and the amount from item(1);
                    ' gender and status come from the two combos.
                    db.SQL = "INSERT INTO fee_setup (acadyears_id, class_series_classes_id, class_series_series_id, class_series_streams_id, fee_items_i_id, amount, gender, status) VALUES (@ay, @c, @s, @st, @i, @a, @g, @stat);"
                    db.InitializeCommand()
                    db.AddParameter("@ay", MySqlDbType.Int32, 11, CurrentAcadYear)
                    db.AddParameter("@c", MySqlDbType.Int32, 11, cls)
                    db.AddParameter("@s", MySqlDbType.Int32, 11, ser)
                    db.AddParameter("@st", MySqlDbType.Int32, 11, strm)
                    db.AddParameter("@i", MySqlDbType.Int32, 11, CInt(a.item(2)))
                    db.AddParameter("@a", MySqlDbType.Decimal, 15, xVal(a.item(1)))
                    db.AddParameter("@g", MySqlDbType.Int32, 11, comboBox1.SelectedValue)
                    db.AddParameter("@stat", MySqlDbType.Int32, 11, comboBox2.SelectedValue)
                    ' This is a single insert with no transaction. On failure only a message
                    ' appears, and the list is reloaded either way.
                    db.OpenConnection()
                    db.Command.ExecuteNonQuery()
                    db.CloseConnection()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Class fees")
                End Try
            End Using
            LoadItems()
        End If
        a.Dispose()
    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)
        If dataGridView1.CurrentRow Is Nothing Then Exit Sub
        If MsgBox("Remove '" & dataGridView1.CurrentRow.Cells(1).Value & "' from the fees of the class? Students already registered keep their charges.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' The row is deleted by the hidden id in column 0. Only fee_setup changes, so fees already
        ' charged stay as they are.
        RunQuery("DELETE FROM fee_setup WHERE id=" & CInt(dataGridView1.CurrentRow.Cells(0).Value), False, False)
        LoadItems()
    End Sub

    Public Sub Button3Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
