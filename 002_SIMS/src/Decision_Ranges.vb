''' <summary>
''' Sets an average range for each remark and assigns remarks to students by their average. sData
''' must be filled by the caller, with the student number in column 0 and the average in column 1.
''' LoadList builds one panel row per remark. Cnt counts the sData rows inside each range and
''' recounts whenever a bound changes. Button2 rejects inverted or overlapping ranges, then in one
''' transaction writes each student's matching remark id into the current term's registration column
''' and saves the bounds. OK turns True only after that commit.
''' </summary>
Public Class Decision_Ranges
    Public sData As New DataTable 'module level data table. use it to pass a datatable
    Public OK As Boolean = False
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Sub Decision_RangesLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        LoadList()
    End Sub
    Sub LoadList()
        ' Clearing first lets LoadList be called again after the remark list is edited without
        ' duplicating rows.
        flowLayoutPanel1.Controls.Clear()
        Using q As New TalneVel
            Try
                Dim cp As String = "False"
                If CurrentTerm = 3 Then cp = "true"

                ' The same CurrentTerm = 3 test as in the edit form picks which remark set is
                ' shown, highest lower bound first.
                q.SQL = "Select *" & " from remark  WHERE third = " & cp & " ORDER BY lb DESC;"
                q.InitializeCommand()
                q.OpenConnection()

                q.DataReader = q.Command.ExecuteReader
                Dim iht As Integer = 0
                If q.DataReader.HasRows Then
                    While q.DataReader.Read
                        ' Each panel's children are indexed positionally by Cnt and Button2Click:
                        ' 0 remark text, 1 hidden id, 2 lower bound, 3 separator label, 4 upper
                        ' bound, 5 student count, so the Add order below must not change.
                        Dim sp As New Panel
                        sp.BackColor = Color.BurlyWood
                        sp.Width = flowLayoutPanel1.Width - 20
                        sp.Height = 25

                        Dim sl As New Label
                        sl.Text = q.DataReader("remark_" & lng).ToString
                        sl.TextAlign = Drawing.ContentAlignment.MiddleLeft
                        sl.Location = New Point(0, 0)
                        sl.Size = New Point(290, 25)

                        sp.Controls.Add(sl)

                        sl = New Label
                        sl.Text = q.DataReader("id")
                        sl.Visible = False
                        sp.Controls.Add(sl)

                        Dim lb As NumericUpDown = New NumericUpDown
                        lb.Value = q.DataReader("lb")
                        lb.Minimum = 0
                        lb.Maximum = 20

                        lb.Width = 61
                        lb.DecimalPlaces = 2
                        sp.Controls.Add(lb)
                        lb.Location = New Point(300, 0)
                        ' The handler is attached after Value is set, so building a row does not
                        ' trigger a recount; Cnt runs once after the loop.
                        AddHandler lb.ValueChanged, AddressOf NumericUpDown1ValueChanged

                        sl = New Label
                        sl.Text = "<= Avg <"
                        sl.Size = New Point(75, 25)
                        sl.TextAlign = Drawing.ContentAlignment.MiddleCenter
                        sp.Controls.Add(sl)
                        sl.Location = New Point(362, 0)

                        lb = New NumericUpDown
                        lb.Value = q.DataReader("ub")
                        lb.Minimum = 0
                        ' The upper bound may reach 21 because the upper test is exclusive; with
                        ' lb 16 and ub 21 an average of 20 is counted.
                        lb.Maximum = 21

                        lb.Width = 61
                        lb.DecimalPlaces = 2
                        sp.Controls.Add(lb)
                        lb.Location = New Point(445, 0)
                        AddHandler lb.ValueChanged, AddressOf NumericUpDown1ValueChanged

                        sl = New Label
                        sl.Text = ""
                        sl.Size = New Point(150, 25)
                        sp.Controls.Add(sl)
                        sl.Location = New Point(515, 0)

                        flowLayoutPanel1.Controls.Add(sp)
                        iht += 1
                    End While
                End If
                q.DataReader.Close()
                q.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error Loading Remarks list")
            End Try

        End Using
        ' This runs after the Using block, so it also executes when loading failed, counting over
        ' whatever rows were added.
        Cnt()
    End Sub
    Private Sub Cnt()
        Dim c As Integer
        Dim lb As Decimal
        Dim ub As Decimal
        For Each p As Panel In flowLayoutPanel1.Controls
            c = 0
            lb = CType(p.Controls(2), NumericUpDown).Value
            ub = CType(p.Controls(4), NumericUpDown).Value
            For i As Integer = 0 To sData.Rows.Count - 1
                ' Ranges are half-open: with lb 10 and ub 12 an average of 12 is not counted here
                ' but in a range starting at 12.
                If lb <= sData.Rows(i).Item(1) And sData.Rows(i).Item(1) < ub Then
                    c += 1
                End If
            Next
            ' IIf picks the plural only above 1, so 0 gives "0 Student", 1 gives "1 Student" and 3
            ' gives "3 Students".
            CType(p.Controls(5), Label).Text = CType(IIf(c > 1, CStr(c) & " Students", CStr(c) & " Student"), String)
        Next

    End Sub
    Sub Button2Click(sender As Object, e As EventArgs)
        Dim ib As Decimal
        Dim ub As Decimal
        'validate data entry
        For i As Integer = 0 To flowLayoutPanel1.Controls.Count - 1
            Dim p As Panel = flowLayoutPanel1.Controls(i)
            ib = CType(p.Controls(2), NumericUpDown).Value
            ub = CType(p.Controls(4), NumericUpDown).Value
            ' Equal bounds pass this check and make an empty range that matches no student.
            If ub < ib Then
                MsgBox("Upper value must be greater than the lover value in '" & CType(p.Controls(0), Label).Text & "'")
                Exit Sub
            End If
            For j As Integer = 0 To flowLayoutPanel1.Controls.Count - 1
                If i <> j Then
                    Dim p2 As Panel = flowLayoutPanel1.Controls(j)
                    ' Two half-open ranges overlap when each starts before the other ends: [10,13)
                    ' and [12,14) overlap since 12 < 13 and 10 < 14, while [10,12) and [12,14) do
                    ' not since 12 < 12 is false.
                    If CType(p2.Controls(2), NumericUpDown).Value < ub And ib < CType(p2.Controls(4), NumericUpDown).Value Then
                        MessageBox.Show("'" & CType(p.Controls(0), Label).Text & "' and '" & CType(p2.Controls(0), Label).Text & "' ranges overlap." & vbCrLf & "Fix and try again.", "Overlaping Ranges")
                        Return
                    End If
                End If
            Next
        Next

        Dim id As Integer
        Dim l As Decimal
        Dim u As Decimal
        'save data
        Using q As New TalneVel
            Try
                q.InitializeTransaction()
                ' Because the ranges were checked for overlap, each student matches at most one
                ' range, so at most one remark id is written per student.
                For i As Integer = 0 To sData.Rows.Count - 1 'loop through a list of students
                    For Each p As Panel In flowLayoutPanel1.Controls 'loop through a list of ranges, for each student
                        id = CType(p.Controls(1), Label).Text
                        l = CType(p.Controls(2), NumericUpDown).Value
                        u = CType(p.Controls(4), NumericUpDown).Value
                        If l <= sData.Rows(i).Item(1) And sData.Rows(i).Item(1) < u Then
                            ' The column name is built from CurrentTerm, for example ccd2 for term
                            ' 2, and only the registration row for CurrentAcadYear is changed.
                            q.Command.CommandText = "Update registration Set ccd" & CStr(CurrentTerm) & "=" & CStr(id) & _
                                "  WHERE registration.acadyears_id = " & CStr(CurrentAcadYear) & _
                                " AND  registration.students_snum = @snum;"
                            q.AddParameter("@snum", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, sData.Rows(i).Item(0))
                            q.Command.ExecuteNonQuery()
                            ' The same command object is reused for every statement, so parameters
                            ' are cleared before @snum is added again.
                            q.Command.Parameters.Clear()
                            ' Students assigned remark id 3 or 6 are also marked inactive in the
                            ' same transaction.
                            If id = 3 Or id = 6 Then
                                q.Command.CommandText = "UPDATE students SET active = false WHERE snum = @snum;"
                                q.AddParameter("@snum", MySql.Data.MySqlClient.MySqlDbType.VarChar, 255, sData.Rows(i).Item(0))
                                q.Command.ExecuteNonQuery()
                                q.Command.Parameters.Clear()
                            End If
                        End If
                    Next
                Next
                ' Bounds are saved for every row, changed or not, so the stored ranges always
                ' match what was shown.
                For Each p As Panel In flowLayoutPanel1.Controls
                    id = CType(p.Controls(1), Label).Text
                    l = CType(p.Controls(2), NumericUpDown).Value
                    u = CType(p.Controls(4), NumericUpDown).Value

                    q.Command.CommandText = "UPDATE remark SET lb=@1, ub=@2 WHERE id=" & CStr(id)
                    q.AddParameter("@1", MySql.Data.MySqlClient.MySqlDbType.Decimal, 10, l)
                    q.AddParameter("@2", MySql.Data.MySqlClient.MySqlDbType.Decimal, 10, u)
                    q.Command.ExecuteNonQuery()
                    q.Command.Parameters.Clear()
                Next

                ' Student updates and bounds commit together; any failing statement rolls back
                ' both.
                q.CommitTransaction()
                OK = True
            Catch ex As Exception
                q.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error Executing Query")
            End Try
        End Using
        If OK Then Me.Close()
    End Sub
    Sub NumericUpDown1ValueChanged(sender As Object, e As EventArgs)
        Try
            ' The exception is caught here so an error during a recount shows a message instead of
            ' escaping the event handler.
            Cnt()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Sub NumericUpDown2ValueChanged(sender As Object, e As EventArgs)
        Try
            ' Same recount as NumericUpDown1ValueChanged.
            Cnt()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim dt As New Decision_list
        dt.ShowDialog(Me)
        ' The rows are rebuilt from the database after the list dialog closes, so bound edits not
        ' yet saved here are discarded.
        LoadList()
        dt.Dispose()
    End Sub
End Class
