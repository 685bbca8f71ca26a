' Lets the user mark each staff member's weekly days off in a grid and saves them back to the
' staff table. On load, LoadDays first adds one checkbox column per weekdays row, named "d" plus
' day_id, after the two fixed columns for staff number and name. The load handler then adds one
' row per undeleted staff member and decodes off_days into those columns. A checked cell is a day
' off; an unchecked cell is a working day whose Tag holds off-period text edited through
' Staff_off_periods. rowID, set by selection and cell clicks, picks the row that dialog edits, and
' Button2Click re-encodes every row in one transaction.
Public Partial Class Staff_off_days
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub

    Public Sub Staff_off_daysLoad(ByVal sender As Object, ByVal e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        ' LoadDays must run before the staff query, because the decoding below finds cells by
        ' column name "d<day_id>" and would match nothing without those columns.
        LoadDays()
        Using cmd As New TalneVel
            
            dataGridView1.Rows.Clear()

            Try
                cmd.SQL = "SELECT tnum, tname, off_days " & _
                    " FROM staff " &
                          "WHERE del = 0 ORDER BY lower(tname);"
                cmd.InitializeCommand()
                cmd.OpenConnection()
                cmd.DataReader = cmd.Command.ExecuteReader()

                Dim rws As Integer = 0
                If cmd.DataReader.HasRows Then
                    Dim days() As String
                    Dim olddays As String

                    While (cmd.DataReader.Read())
                        dataGridView1.Rows.Add()
                        dataGridView1.Rows(rws).ContextMenuStrip = contextMenuStrip1
                        dataGridView1.Rows(rws).Cells(0).Value = cmd.DataReader("tnum").ToString
                        dataGridView1.Rows(rws).Cells(1).Value = cmd.DataReader("tname").ToString
                        For j = 2 To dataGridView1.Columns.Count - 1
                            ' Every day cell starts with an empty Tag so that Tag.ToString in
                            ' Button2Click has a string to read for days that off_days does not
                            ' mention.
                            dataGridView1.Rows(rws).Cells(j).Tag = ""
                        Next
                        olddays = cmd.DataReader("off_days").ToString
                        ' Entries are dash-separated, and only the first character of each is read
                        ' as the day_id, so day ids are single digits. For "1-2[x-3[", "1" checks
                        ' d1, "2[x" leaves d2 unchecked with Tag "x", and "3[" gives d3 an empty
                        ' Tag.
                        days = olddays.Split("-"c)
                        Dim col As String
                        Dim dow As Integer
                        For j = 0 To days.Length - 1
                            If days(j).Length > 0 Then
                                dow = CType(days(j).Substring(0, 1), Integer)
                                For n = 2 To dataGridView1.Columns.Count - 1
                                    col = String.Format("d{0}", dow)
                                    If dataGridView1.Columns(n).Name = col Then
                                        If days(j).Length = 1 Then
                                            dataGridView1.Rows(rws).Cells(col).Value = True
                                        Else
                                            Dim s() As String
                                            s = days(j).Split("["c)
                                            ' s(1) is the text between the first and second "[";
                                            ' anything after a second "[" is dropped.
                                            dataGridView1.Rows(rws).Cells(col).Tag = s(1)
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        ' Rows.Add() takes no values here, so rws tracks the index of the row just
                        ' added.
                        rws += 1
                    End While
                End If

                cmd.DataReader.Close()
                cmd.CloseConnection()


            Catch ex As Exception
                MessageBox.Show(ex.Message + vbCrLf + ex.StackTrace, "Error Loading time list")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Clears the rows and appends a checkbox column for each weekdays row in day_id order. The
    ''' column name carries the day_id and the header shows the first three letters of dd.
    ''' </summary>
    Public Sub LoadDays()
        Using cmd As New TalneVel

            dataGridView1.Rows.Clear()

            Try
                cmd.SQL = "SELECT id, dd, day_id " & _
                    " FROM weekdays " &
                          "ORDER BY day_id;"
                cmd.InitializeCommand()
                cmd.OpenConnection()
                cmd.DataReader = cmd.Command.ExecuteReader()

                Dim rws As Integer = 0
                If cmd.DataReader.HasRows Then
                    While (cmd.DataReader.Read())
                        Dim chkcol As New DataGridViewCheckBoxColumn
                        chkcol.Name = "d" & cmd.DataReader("day_id")
                        chkcol.HeaderText = cmd.DataReader("dd").ToString
                        ' A dd value shorter than three characters makes Substring throw, and the
                        ' catch reports it.
                        chkcol.HeaderText = chkcol.HeaderText.Substring(0, 3)
                        chkcol.Width = 50
                        dataGridView1.Columns.Add(chkcol)
                        rws += 1
                    End While
                End If

                cmd.DataReader.Close()
                cmd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading time list")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' -1 until a row is selected or clicked; the off-period handlers use it as the grid row index.
    ''' </summary>
    Dim rowID As Integer = -1
    Dim pDT As DataTable

    Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks every row before writing anything, then rebuilds each row's off_days string and
    ''' updates it inside one transaction. The form closes only after a successful commit.
    ''' </summary>
    Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To dataGridView1.Rows.Count - 1
            Dim j = dataGridView1.Columns.Count - 2, k As Integer = 0
            For p = 2 To dataGridView1.Columns.Count - 1
                If dataGridView1.Rows(i).Cells(p).Value = True Then k += 1
            Next
            ' k = j only when every day column is checked, meaning no working day is left, so the
            ' save is abandoned before any update runs.
            If k = j Then
                MsgBox(dataGridView1.Rows(i).Cells(1).Value & " must have at least one working day." _
                            & vbCrLf & "Select his/her working day(s) and try again")
                Return
            End If
        Next
        Dim ok As Boolean = False
        Using LNB As New TalneVel
            Try
                LNB.InitializeTransaction()

                For i As Integer = 0 To dataGridView1.Rows.Count - 1
                    Dim str As String = ""
                    For j = 2 To dataGridView1.Columns.Count - 1
                        If j > 2 Then
                            str &= "-"
                        End If
                        If dataGridView1.Rows(i).Cells(j).Value = True Then
                            str &= dataGridView1.Columns(j).Name.Substring(1)
                        Else
                            ' An unchecked day is written as its number, "[" and its Tag, so a
                            ' working day with no periods is stored as, for example, "4[", which
                            ' the load handler reads back as an empty Tag.
                            str &= dataGridView1.Columns(j).Name.Substring(1) & "[" & dataGridView1.Rows(i).Cells(j).Tag.ToString
                        End If
                    Next
                    ' Single quotes are doubled in both values before they are joined into the SQL
                    ' text.
                    LNB.ExecuteTransaction("UPDATE staff SET off_days = '" & Replace(str, "'", "''") & "' WHERE tnum='" & Replace(CStr(dataGridView1.Rows(i).Cells(0).Value), "'", "''") & "'")


                Next
                LNB.CommitTransaction()
                ok = True
            Catch ex As Exception
                ' A failing update rolls back every row's change, so no partial save is committed.
                LNB.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving list")
            End Try
        End Using
        If ok Then
            MsgBox("Data saved!")
            MyBase.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the grid to "no days off, no periods" for every row. Nothing is stored until
    ''' Button2Click runs.
    ''' </summary>
    Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
        For row As Integer = 0 To dataGridView1.Rows.Count - 1
            For col = 2 To dataGridView1.Columns.Count - 1
                dataGridView1.Rows(row).Cells(col).Value = False
                dataGridView1.Rows(row).Cells(col).Tag = ""
            Next
        Next
    End Sub
    
	Public Sub DataGridView1CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
		
	End Sub
	''' <summary>
	''' Only unchecked working days are passed to the dialog, keyed by column name. The keys it
	''' returns are written back to the Tags of the same row, and checked days are left as they are.
	''' </summary>
	Public Sub SetOffperiodsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim wd As New Dictionary(Of String, String)
            For i = 2 To dataGridView1.Columns.Count - 1
                If dataGridView1.Rows(rowID).Cells(i).Value = False Then
                    wd(dataGridView1.Columns(i).Name) = CStr(dataGridView1.Rows(rowID).Cells(i).Tag)
                End If
            Next

            Dim offp As New Staff_off_periods
            offp.StaffName = dataGridView1.Rows(rowID).Cells(1).Value.ToString
            offp.wd = wd
            offp.ShowDialog(Me)
            ' When the dialog does not report OK, its edits are discarded and the Tags keep their
            ' old values.
            If offp.OK Then
                For Each key In offp.wd.Keys
                    dataGridView1.Rows(rowID).Cells(key).Tag = offp.wd(key)
                Next
            End If
            offp.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
	End Sub
	
	Public Sub Button4Click(ByVal sender As Object, ByVal e As EventArgs)
		' Reuses the context-menu handler so the button edits the row held in rowID.
		SetOffperiodsToolStripMenuItemClick(Nothing, Nothing)
	End Sub
	
	Public Sub DataGridView1SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
		' button4 is enabled only while a row is selected, which also refreshes rowID.
		If dataGridView1.SelectedRows.Count > 0 Then
			rowID = dataGridView1.SelectedRows(0).Index
			button4.Enabled = True
		Else
			button4.Enabled = False
		End If
	End Sub
	
	Public Sub DataGridView1CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
		' Header clicks report RowIndex -1 and leave rowID unchanged.
		If e.RowIndex >= 0 Then rowID = e.RowIndex
	End Sub
End Class
