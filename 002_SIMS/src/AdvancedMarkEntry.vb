''' <summary>
''' Marks of one exam column of the marks panel beside a column for the new marks. A blank new mark
''' leaves the stored one; the others (0 to 20) are written: results.seqN/examN through Where, or in
''' competency mode result_competency (comp_params "corder:weight") and the term's weighted mean in results.
''' </summary>
Public Class AdvancedMarkEntry
    Public CompetencyBased As Boolean = False
    Public seqname As String = ""
    Public comp_params As String = ""
    ''' <summary>
    ''' Where is the tail of an UPDATE ending in an opening quote before the student number;
    ''' Statements appends snum and the closing quote.
    ''' </summary>
    Public Where As String = ""
    ''' <summary>
    ''' excol is the marks panel column: 2 to 7 map to seq1 to seq6, and 8 upward to exam1 upward.
    ''' </summary>
    Public cls, Ser, Strm, subj, excol As Integer
    Public OK As Boolean = False

    Sub AdvancedMarkEntryLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label1.Text = Classname(cls, Ser, Strm) & "  ::  " & Dlookup("subject_title", "subjects", "id=" & subj, False) & "  ::  " & seqname
        DataGridView1.Columns(2).HeaderText = seqname
    End Sub

    ''' <summary>The statements that store the new marks; Nothing when a new mark is not a number from 0 to 20.</summary>
    Private Function Statements() As List(Of String)
        Dim qs As New List(Of String)
        Dim bad As Boolean = False
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Column 3 holds the new mark; a blank cell leaves that student untouched.
            Dim v As String = If(r.Cells(3).Value Is Nothing, "", r.Cells(3).Value.ToString.Trim)
            If v = "" Then Continue For
            Dim mk As Decimal
            ' The text passes through Regionalize before parsing with the invariant culture. For
            ' example, 12.5 passes, while 20.5 or -1 turns the cell pink.
            If Not Decimal.TryParse(Regionalize(v), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, mk) OrElse mk < 0 OrElse mk > 20 Then
                r.Cells(3).Style.BackColor = Color.LightPink
                bad = True
                ' Checking goes on, so every bad cell is marked in one pass.
                Continue For
            End If
            r.Cells(3).Style.BackColor = Color.White
            ' Quotes are doubled because snum is placed inside SQL text.
            Dim snum As String = r.Cells(0).Value.ToString.Replace("'", "''")
            Dim m As String = mk.ToString(Globalization.CultureInfo.InvariantCulture)
            If CompetencyBased Then
                ' comp_params holds "corder:weight": p(0) is the order and p(1) the weight.
                Dim p() As String = comp_params.Split(":"c)
                qs.Add(String.Format("INSERT INTO result_competency (c_snum, c_ay, c_subj, c_term, c_order, c_weight, c_mk, upd, addby, addtime) VALUES ('{0}', {1}, {2}, {3}, {4}, {5}, {6}, TRUE, '{7}', CURRENT_TIMESTAMP) ON DUPLICATE KEY UPDATE c_mk = {6}, upd=TRUE, updby='{7}', updtime=CURRENT_TIMESTAMP",
                                     snum, CurrentAcadYear, subj, CurrentTerm, p(0), Regionalize(p(1)), m, CurrUserNum))
                ' Stores the weighted mean of the marked competencies. A NULL mark drops out of
                ' both sums: weights 2 and 1 with marks 10 and 16 give (20+16)/3 = 12, and with
                ' the second mark NULL, 20/2 = 10.
                qs.Add(String.Format("UPDATE results SET exam{0} = (SELECT ROUND(SUM(c_weight*c_mk)/SUM(IF(c_mk IS NULL, 0, c_weight)), 2) FROM result_competency WHERE c_snum='{3}' AND c_ay={2} AND c_subj={1} AND c_term={0}), upd{0}3 = 1 WHERE subjects_id={1} AND registration_acadyears_id={2} AND registration_students_snum='{3}'",
                                     CurrentTerm, subj, CurrentAcadYear, snum))
            Else
                ' For example, excol 3 writes seq2 and excol 9 writes exam2.
                Dim fld As String = If(excol <= 7, "seq" & (excol - 1), "exam" & (excol - 7))
                qs.Add("UPDATE results SET " & fld & " = " & m & Where & snum & "'")
            End If
        Next
        If bad Then Return Nothing
        Return qs
    End Function

    Sub Button1Click(sender As Object, e As EventArgs)
        ' Commits the cell still being typed, so its value is read.
        DataGridView1.EndEdit()
        Dim qs As List(Of String) = Statements()
        If qs Is Nothing Then
            MsgBox(IIf(lng = "en", "Marks must be numbers from 0 to 20.", "Les notes doivent être des nombres de 0 à 20."), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' With no new marks the form closes without writing anything.
        If qs.Count = 0 Then Me.Close() : Exit Sub
        If DBSQL(qs, "", True) Then
            OK = True
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
