''' <summary>
''' Lists the recipients of an SMS and queues the messages (DBmodule.SendSMS). The recipients are
''' the rows of DT when the caller fills it (col 1 name, col 2 numbers, col 6 message), else the
''' parents of the students of a class (parents) or the staff (their contacts). In result mode each
''' parent gets the student's average and rank of the sequence (sequenceresult) or of the term.
''' </summary>
Public Class SendTo
    Public parents As Boolean = True
    Public msg As String = ""
    Public results As Boolean = False
    Public sequenceresult As Boolean = False
    ''' <summary>
    ''' Recipients filled by the caller. When it has rows it wins over both other modes, and only
    ''' its columns 1 (name), 2 (numbers) and 6 (message) are shown.
    ''' </summary>
    Public DT As New DataTable

    Sub SendToLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If DT.Rows.Count > 0 Then
            comboBox1.Visible = False
            For Each r As DataRow In DT.Rows
                dataGridView1.Rows.Add(True, r(1).ToString, r(2).ToString, r(6).ToString)
            Next
        ElseIf parents Then
            LoadClassSerStrm(comboBox1)
        Else
            comboBox1.Visible = False
            ' One row per staff member that is not deleted, with his contacts of type id below 4
            ' joined by commas. Members without such a contact are dropped by the inner join.
            Dim st As DataTable = getdatatable("SELECT tname, GROUP_CONCAT(address) AS nums FROM staff INNER JOIN contacts ON (staff_tnum = tnum AND contact_types_type_id < 4) WHERE del = 0 GROUP BY tnum ORDER BY tname", "", True, 0)
            For Each r As DataRow In st.Rows
                dataGridView1.Rows.Add(True, r(0).ToString, r(1).ToString, msg)
            Next
        End If
        CountRows()
    End Sub

    Sub ComboBox1SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim v As DataRowView = TryCast(comboBox1.SelectedItem, DataRowView)
        dataGridView1.Rows.Clear()
        ' Column 1 of the item is a SQL condition placed in the WHERE clause, and columns 2 to 4
        ' are the class, series and stream ids. A blank condition leaves the grid empty.
        If v Is Nothing OrElse v(1).ToString = "" Then CountRows() : Exit Sub
        Dim cls As Integer = CInt(v(2)), ser As Integer = CInt(v(3)), strm As Integer = CInt(v(4))
        ' The mark column read is "seq" plus the current sequence, or "sa" plus the current term.
        Dim fld As String = If(sequenceresult, "seq" & CurrentSeq, "sa" & CurrentTerm)
        ' av is the coefficient-weighted mean over the subjects that have a mark. Marks 12 (coef
        ' 2) and 15 (coef 3) plus one missing mark (coef 1) give (24+45)/5 = 13.80. nums joins the
        ' parents' non-empty phone numbers.
        Dim q As String = "SELECT snum, sname, nums, av FROM students INNER JOIN registration ON (snum = students_snum AND acadyears_id = " & CurrentAcadYear & ")" &
            " LEFT JOIN (SELECT students_snum AS psnum, GROUP_CONCAT(CONCAT_WS(',', NULLIF(telelephone1, ''), NULLIF(telelephone2, ''))) AS nums FROM student_parent INNER JOIN parent ON (parent.id = parent_id) GROUP BY students_snum) P ON (psnum = snum)" &
            " LEFT JOIN (SELECT students_snum AS rsnum, ROUND(SUM(" & fld & " * coef) / SUM(IF(" & fld & " IS NULL, 0, coef)), 2) AS av FROM (" & DBmodule.results(CurrentAcadYear, "", cls, ser, strm) & ") X GROUP BY students_snum) R ON (rsnum = snum)" &
            " WHERE del = 0 AND " & v(1).ToString & " ORDER BY sname"
        Dim st As DataTable = getdatatable(q, "", True, 0)
        ' Only students with an average take part in ranking, so the rank's denominator is their
        ' count.
        Dim avs As New List(Of Decimal)
        For Each r As DataRow In st.Rows
            If Not IsDBNull(r("av")) Then avs.Add(CDec(r("av")))
        Next
        Dim period As String = If(sequenceresult, Sequencename(CurrentSeq), Termname(CurrentTerm))
        For Each r As DataRow In st.Rows
            Dim m As String = msg
            If results Then
                If IsDBNull(r("av")) Then
                    m = Schoolnames(2) & ": " & r("sname").ToString & ", " & period & ": no marks."
                Else
                    ' Ties share a rank: averages 15, 12, 12 and 10 give ranks 1, 2, 2 and 4.
                    Dim rank As Integer = 1 + avs.Where(Function(a) a > CDec(r("av"))).Count
                    m = Schoolnames(2) & ": " & r("sname").ToString & ", " & period & ": " & Format(r("av"), "0.00") & "/20, Rank " & rank & "/" & avs.Count & "." & If(msg <> "", " " & msg, "")
                End If
            End If
            ' The row starts ticked only when some parent number exists.
            dataGridView1.Rows.Add(r("nums").ToString <> "", r("sname").ToString, r("nums").ToString, m)
        Next
        CountRows()
    End Sub

    Private Sub CountRows()
        label1.Text = dataGridView1.Rows.Count & IIf(lng = "en", " recipient(s)", " destinataire(s)")
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        ' Commits a pending checkbox edit before the cells are read.
        dataGridView1.EndEdit()
        Dim n As Integer = 0
        For Each r As DataGridViewRow In dataGridView1.Rows
            ' A row is queued only if it is ticked and both number and message are non-empty.
            ' SendSMS takes the message first, then the numbers.
            If CBool(r.Cells(0).Value) AndAlso r.Cells(2).Value.ToString <> "" AndAlso r.Cells(3).Value.ToString <> "" Then
                SendSMS(r.Cells(3).Value.ToString, r.Cells(2).Value.ToString)
                n += 1
            End If
        Next
        MsgBox(n & IIf(lng = "en", " message(s) queued for sending.", " message(s) en attente d'envoi."))
        ' When nothing was queued the form stays open.
        If n > 0 Then Me.Close()
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
