' Shows the periods of one timetable profile, chosen by p, in a grid and lets the user add, edit,
' delete or toggle the break flag of each. Every change is written to the database first, and then
' LoadTT runs its query again so the grid matches the stored rows. Grid column 0 holds pp, column
' 1 the break flag, and column 2 the period id that the delete, update and edit handlers read. A p
' of zero or less hides the add menu item and disables button2. Only an add that Add_Period
' confirms sets ok, so the caller can detect the change.
Public Partial Class TT_Profile
    ''' <summary>
    ''' Profile id; the caller sets it before the form loads, and the combo box changes it later.
    ''' </summary>
    Public p As Integer = 0
    Public ok As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub
    
    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Sub Label1Click(sender As Object, e As EventArgs)

    End Sub
    Sub Button2Click(sender As Object, e As EventArgs)
        ' Add_Period gets the profile id and reports through its ok flag whether it saved; the
        ' grid reloads only in that case.
        Dim c As New Add_Period
        c.p = p
        c.ShowDialog()
        If c.ok Then
            LoadTT(p)
            ok = True
        End If
        ' A form shown with ShowDialog is not disposed on close, so it is disposed here.
        c.Dispose()
    End Sub
    Public Sub TT_ProfileLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me)
        checkProfile()
    End Sub

    Private Sub checkProfile()
        If p > 0 Then
            Call LoadTT(p)
            addTimeToolStripMenuItem.Visible = True
            button2.Enabled = True
        Else
            addTimeToolStripMenuItem.Visible = False
            button2.Enabled = False
        End If
    End Sub

    Private Sub LoadTT(p As Integer)
        Using dbcon As New TalneVel
            ' Cleared before the Try, so a failed query leaves an empty grid rather than rows from
            ' the last load.
            dataGridView1.Rows.Clear()
            Try
                ' Sorting by time_start lists the periods in chronological order.
                dbcon.SQL = "Select id, pp, break from  periods WHERE tt_profiles_id = " & p & " order by time_start asc;"
                dbcon.InitializeCommand()
                dbcon.OpenConnection()

                dbcon.DataReader = dbcon.Command.ExecuteReader

                Dim breaK As Boolean
                ' After Clear, each Add appends at position i, so i always indexes the row just
                ' added.
                Dim i As Integer = 0
                If dbcon.DataReader.HasRows Then
                    While dbcon.DataReader.Read
                        dataGridView1.Rows.Add()
                        dataGridView1.Rows(i).Cells(0).Value = dbcon.DataReader("pp")
                        breaK = dbcon.DataReader("break")
                        dataGridView1.Rows(i).Cells(1).Value = breaK
                        If breaK = True Then dataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.Fuchsia
                        dataGridView1.Rows(i).Cells(2).Value = dbcon.DataReader("id")
                        i += 1
                    End While
                    ' The edit, delete and break items appear only when at least one period exists
                    ' to act on.
                    editTimeToolStripMenuItem.Visible = True
                    deleteToolStripMenuItem.Visible = True
                    setAsBreakToolStripMenuItem.Visible = True
                Else
                    editTimeToolStripMenuItem.Visible = False
                    deleteToolStripMenuItem.Visible = False
                    setAsBreakToolStripMenuItem.Visible = False
                End If
                dbcon.DataReader.Close()
                dbcon.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading time list")
            End Try
        End Using
    End Sub

    Sub ComboBox1SelectionChangeCommitted(sender As Object, e As EventArgs)
        p = comboBox1.SelectedValue
        ' checkProfile loads the new profile's periods and sets the add controls for the new p.
        checkProfile()
        LoadTT(p)
    End Sub

    Sub AddTimeToolStripMenuItemClick(sender As Object, e As EventArgs)
        Button2Click(sender,e)
    End Sub
    
    Sub DeleteToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim id As Integer = dataGridView1.CurrentRow.Index
        If MsgBox("Are you sure you want to delete this time?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The grid reloads only when RunQuery reports success.
            If RunQuery("DELETE FROM periods WHERE id=" & dataGridView1.Rows(id).Cells(2).Value) Then
                XMessagebox("Period deleted!", 1)
                LoadTT(p)
            End If
        End If
    End Sub
    
    Sub SetAsBreakToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim id As Integer = dataGridView1.CurrentRow.Index
        ' Negates the flag shown in the grid; a row showing True is written back as False.
        Dim breaK As Boolean = Not dataGridView1.Rows(id).Cells(1).Value
        RunQuery("UPDATE periods" _
                    & " set break = " & breaK _
                    & " WHERE id=" & dataGridView1.Rows(id).Cells(2).Value)
        LoadTT(p)
    End Sub

    Sub DataGridView1CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim id As Integer = dataGridView1.CurrentRow.Index
        ' Sets the menu text from the clicked row's flag, so the item names the action a toggle
        ' would perform.
        If dataGridView1.Rows(id).Cells(1).Value = True Then
            setAsBreakToolStripMenuItem.Text = "Set as NOT Break"
        Else
            setAsBreakToolStripMenuItem.Text = "Set as Break"
        End If
    End Sub
   
    Sub EditTimeToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim c As New Add_Period
        Dim id As Integer = dataGridView1.CurrentRow.Index
        c.p = p
        ' Setting id makes Add_Period edit that existing period rather than add a new one.
        c.id = dataGridView1.Rows(id).Cells(2).Value
        c.ShowDialog()
        If c.ok Then
            LoadTT(p)
        End If
        c.Dispose()
    End Sub
End Class
