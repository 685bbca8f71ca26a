''' <summary>
''' Shows the timetable of one class, series and stream, taken from the shared GTT table, in a grid.
''' Loading asks for a class through a Select_Class dialog and closes the form if none is chosen.
''' cList keeps the class shown last, so printing covers it.
''' </summary>
Public Class Class_Timetable

    Dim WDays As DataTable
    Dim GTimes As DataTable
    Dim cList As New List(Of String)

    Sub Class_TimetableLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        WDays = getdatatable("SELECT id, dd FROM weekdays ORDER BY day_id", "", True, 0)
        GTimes = getdatatable("SELECT id, pp FROM periods ORDER BY pp", "", True, 0)
        ' Only a cancelled first pick closes the form. The link label calls showList without
        ' checking its result, so cancelling there keeps the current grid.
        If showList() = False Then
            Me.Close()
        End If
    End Sub

    Function showList() As Boolean
        Dim rtn As Boolean = False
        With New Select_Class
            .secn = -1
            .ShowDialog()
            If .selected = True Then
                rtn = True
                DisplayTT(.cls, .ser, .strm)
            End If
            .Dispose()
        End With
        Return rtn
    End Function

    Sub DisplayTT(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer)
        Me.label2.Text = Classname(cls, ser, strm)

        cList.Clear()
        ' Class 3, series 1, stream 2 gives "3-1-2". cList keeps only one entry, so printing
        ' covers just this class.
        cList.Add(String.Format("{0}-{1}-{2}", cls, ser, strm))

        ' The grid is cleared before the GTT check, so a missing timetable leaves it empty.
        dataGridView1.Rows.Clear()
        ' GTT is filled by generating the timetable (TimeTableControl) in this session.
        If GTT Is Nothing Then MsgBox("Time table has no data") : Exit Sub
        Dim dv As New DataView(GTT)
        dv.RowFilter = String.Format("Class={0} AND Series={1} AND Stream={2}", cls, ser, strm)
        dv.Sort = "Day, Period"
        Dim dt As DataTable = dv.ToTable
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Grid row i matches dt row i because the grid starts empty and rows are added in
            ' order.
            dataGridView1.Rows.Add()
            ' Columns 5 and 6 hold weekday and period ids, which are turned into their display
            ' names.
            dataGridView1.Rows(i).Cells(0).Value = Dlookup("dd", "weekdays", "id = " & dt.Rows(i)(5), False)
            dataGridView1.Rows(i).Cells(1).Value = Dlookup("pp", "periods", "id = " & dt.Rows(i)(6), False)
            dataGridView1.Rows(i).Cells(2).Value = dt.Rows(i)("SubjectT")
            ' A "*" in column 8 marks a break row, which is coloured and shown as a break.
            If dt.Rows(i)(8) = "*" Then
                dataGridView1.Rows(i).DefaultCellStyle.BackColor = Color.Pink
                dataGridView1.Rows(i).Cells(2).Value = "B-R-E-A-K"
            End If
            dataGridView1.Rows(i).Cells(3).Value = dt.Rows(i)("StaffT")
        Next

    End Sub

    Sub LinkLabel1LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        showList()
    End Sub

    Sub Button1Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Sub Button2Click(ByVal sender As Object, ByVal e As System.EventArgs)
        With New PrintTimeTable
            .ClassList = cList
            .PrintTable(True)
        End With
    End Sub

End Class
