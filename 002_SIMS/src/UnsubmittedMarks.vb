' Lists, per teacher, how many class-stream subject groups still have no marks at all for the
' current sequence, term or dynamic exam, and shows the overall submitted percentage. Updatex
' builds one SQL query whose shape depends on Terminal, DynamicExams and checkBox1, loads it into
' DS through LoadDatatable2, then copies DS into dataGridView1. The grid then drives the Detail
' dialog, the Excel export and the SMS reminder, which read teacher numbers back from cell 0.
' copyMarks and FillZeros are bulk writes over every class_series row of the FromClass classes,
' with one transaction per subject group. FromClass must be assigned before the form loads,
' because Updatex reads its Count.
Imports MySql.Data.MySqlClient
Public Partial Class UnsubmittedMarks
    ''' <summary>
    ''' Result of the last Updatex query, read by column position: 0 teacher number, 1 teacher name,
    ''' 2 subject groups taught, 3 groups with no marks at all.
    ''' </summary>
    Public DS As New DataTable
    ''' <summary>
    ''' When True, a mark counts as present if either sequence or the exam of the current term is
    ''' filled, instead of only the current sequence.
    ''' </summary>
    Public Terminal As Boolean = False
    Public FromClass As List(Of Int32)
    ''' <summary>
    ''' Recomputed by every Updatex call and handed to UnsubmitDetail, so the detail view applies
    ''' the same null test as the grid it was opened from.
    ''' </summary>
    Dim field As String = "seq" & CurrentSeq
	Public Sub New()
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
    Sub Button1Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The grid is filled once here and again only when checkBox1 is clicked; nothing else
    ''' refreshes it.
    ''' </summary>
    Sub UnsubmittedMarksLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        If DeveloperMode() Then
            button3.Visible = True
        End If
        Updatex()
        If SMS_Enabled("") Then
            sendSMSAlertToolStripMenuItem.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds DS and the grid from scratch; both are cleared first so repeated calls never append
    ''' duplicate teachers.
    ''' </summary>
    Sub Updatex()
        DS.Rows.Clear()
        dataGridView1.Rows.Clear()
        ' Builds the class filter from FromClass; for example {3, 5} gives " AND cls IN (3,5) ",
        ' which is applied to the outer query's cls column.
        Dim Y As String = " AND cls IN ("
        Dim i, j, k, x As Integer
        For i = 0 To FromClass.Count - 1
            If i > 0 Then
                Y &= ","
            End If
            Y &= FromClass(i)
        Next
        Y &= ") "
        field = "seq" & CurrentSeq

        If Terminal Then
            ' With CurrentTerm = 2 this becomes COALESCE(seq3, seq4, exam2), which is null only
            ' when all three marks of that term are empty.
            field = "COALESCE(seq" & (2 * CurrentTerm - 1) & ", seq" & (2 * CurrentTerm) & ", exam" & CurrentTerm & ")"
        End If
        Try
            ' The inner query groups results per class, series, stream and subject: subjt is the
            ' number of students and unsub is how many have a null field. A group counts as still
            ' pending only when unsub equals subjt, meaning no student has a mark. For example, 40
            ' students with 40 nulls counts 1, but 40 students with 39 nulls counts 0. The outer
            ' query joins class_teachers and staff to sum per teacher, and HAVING keeps only
            ' teachers with at least one fully empty group.
            Dim query As String = "SELECT staff_tnum, tname, sum(1) as subjs, sum(if(subjt=unsub, 1, 0)) as still FROM ( " &
                "Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, " &
                "sum(If(isnull(" & field & "), 1, 0)) As unsub, acadyears_id As ay " &
                "FROM results, registration " &
                "WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear &
                " GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff " &
                "WHERE cls=class_series_classes_id And ser=class_series_series_id And strm=class_series_streams_id And subjid=subjects_id " &
                "And ay=class_teachers.acadyears_id And staff_tnum=tnum " & Y &
                " GROUP BY tnum HAVING sum(if(subjt=unsub, 1, 0))>0 ORDER BY tname"
            ' The checked box drops the HAVING clause, so teachers whose groups are all submitted
            ' also appear, with still = 0.
            If checkBox1.Checked Then
                query = "SELECT staff_tnum, tname, sum(1) as subjs, sum(if(subjt=unsub, 1, 0)) as still FROM ( " &
                "Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, " &
                "sum(If(isnull(" & field & "), 1, 0)) As unsub, acadyears_id As ay " &
                "FROM results, registration " &
                "WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear &
                " GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff " &
                "WHERE cls=class_series_classes_id And ser=class_series_series_id And strm=class_series_streams_id And subjid=subjects_id " &
                "And ay=class_teachers.acadyears_id And staff_tnum=tnum " & Y &
                " GROUP BY tnum ORDER BY tname"
            End If
            ' For dynamic exams, marks come from exam_result rows instead of the seq/exam columns.
            ' The same outer query is wrapped around query2, and field switches to mk; the Detail
            ' dialog also receives mk.
            If DynamicExams Then
                field = "mk"
                ' The term filter always applies. The single-exam filter is added only outside
                ' terminal mode, so a terminal view sums every exam of the term.
                Dim extra = " AND e_term=" & CurrentTerm
                If Not Terminal Then

                    extra &= " AND exam.id=" & CurrentSeq
                End If
                Dim query2 = "SELECT registration_acadyears_id, registration_students_snum, subjects_id, SUM(r_mark) as mk"
                ' The LEFT JOIN keeps every results row; a student with no matching exam_result
                ' gets a NULL mk from SUM, which the outer query then counts as unsubmitted.
                query2 &= " FROM results LEFT JOIN (exam_result INNER JOIN test ON (r_test=test.id) INNER JOIN exam ON (exam.id=t_exam" & extra & ")) ON (r_year=registration_acadyears_id AND r_snum=registration_students_snum AND r_subj=subjects_id)"
                query2 &= " WHERE registration_acadyears_id=" & CurrentAcadYear & " GROUP BY registration_acadyears_id, registration_students_snum, subjects_id"
                query = "SELECT staff_tnum, tname, sum(1) as subjs, sum(if(subjt=unsub, 1, 0)) as still FROM ( " &
                "Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, " &
                "sum(If(isnull(" & field & "), 1, 0)) As unsub, acadyears_id As ay FROM (" & query2 & ") X, registration " &
                "WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear &
                " GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff " &
                "WHERE cls=class_series_classes_id And ser=class_series_series_id And strm=class_series_streams_id And subjid=subjects_id " &
                "And ay=class_teachers.acadyears_id And staff_tnum=tnum " & Y &
                " GROUP BY tnum HAVING sum(if(subjt=unsub, 1, 0))>0 ORDER BY tname"
                If checkBox1.Checked Then
                    query = "SELECT staff_tnum, tname, sum(1) as subjs, sum(if(subjt=unsub, 1, 0)) as still FROM ( " &
                    "Select class_series_classes_id As cls, class_series_series_id As ser, class_series_streams_id As strm, subjects_id As subjid, count(*) As subjt, " &
                    "sum(If(isnull(" & field & "), 1, 0)) As unsub, acadyears_id As ay FROM (" & query2 & ") X, registration " &
                    "WHERE students_snum=registration_students_snum And acadyears_id=registration_acadyears_id And acadyears_id=" & CurrentAcadYear &
                    " GROUP BY class_series_classes_id, class_series_series_id, class_series_streams_id, subjects_id) As result, class_teachers, staff " &
                    "WHERE cls=class_series_classes_id And ser=class_series_series_id And strm=class_series_streams_id And subjid=subjects_id " &
                    "And ay=class_teachers.acadyears_id And staff_tnum=tnum " & Y &
                    " GROUP BY tnum ORDER BY tname"
                End If
            End If
            LoadDatatable2(DS, query)
            x = DS.Rows.Count - 1

            Dim S, T As Integer
            S = 0 : T = 0
            For i = 0 To DS.Rows.Count - 1
                dataGridView1.Rows.Add()
                ' Column 1 holds a 1-based serial and column 0 the teacher number. The Detail
                ' dialog and the SMS reminder read column 0 back, so its position must not change.
                dataGridView1.Rows(i).Cells(1).Value = i + 1
                dataGridView1.Rows(i).Cells(0).Value = DS.Rows(i).Item(0).ToString()
                dataGridView1.Rows(i).Cells(2).Value = DS.Rows(i).Item(1).ToString()
                dataGridView1.Rows(i).Cells(3).Value = DS.Rows(i).Item(2).ToString()
                dataGridView1.Rows(i).Cells(4).Value = DS.Rows(i).Item(3).ToString()
                dataGridView1.Rows(i).Cells(5).Value = "Detail"
                ' S totals the subject groups shown and T the groups still empty; the item values
                ' are added straight into Integers.
                S += DS.Rows(i).Item(2)
                T += DS.Rows(i).Item(3)
            Next
            Dim V As Decimal = 0
            If S > 0 Then
                ' The percentage is groups with any mark over all groups; for example S = 20 and T
                ' = 5 gives 75. When no rows load, S stays 0 and the label reads 0% instead of
                ' dividing by zero.
                V = RoundAZ(100 * (S - T) / S, 2)
            End If
            label2.Text = V & "% Submitted"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Sub CheckBox1CheckedChanged(sender As Object, e As EventArgs)

    End Sub
    Sub CheckBox1Click(sender As Object, e As EventArgs)
        ' The reload is wired to Click rather than CheckedChanged, so the query reruns on every
        ' user click of the box.
        Updatex()
    End Sub
    Sub DataGridView1CellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Column 5 holds the "Detail" text; a RowIndex of -1 is a header click and is ignored.
        If e.ColumnIndex = 5 AndAlso e.RowIndex >= 0 Then
            Dim x As New UnsubmitDetail
            x.Terminal = Terminal
            x.field = field
            x.FromClass = FromClass
            x.sid = dataGridView1.Rows(e.RowIndex).Cells(0).Value
            x.ShowDialog(Me)
            x.Dispose()
        End If
    End Sub
    Sub ExportToExcelToolStripMenuItemClick(sender As Object, e As EventArgs)
        DGV_TO_EXCEL(dataGridView1, False, "")
    End Sub
    Sub SendSMSAlertToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' SendTo gets seven generic columns, filled by position: 1 name, 2 phone list, 6 message
        ' text.
        Dim x As New SendTo()
        x.parents = False
        For i As Int32 = 0 To 6
            x.DT.Columns.Add("Cols" & i)
        Next
        Dim msg = Schoolnames(2) & vbCrLf & "Whishes to Remind you that you have not submitted " & Sequencename(CurrentSeq) & vbCrLf
        Dim n As Int32 = 0
        ' n counts only teachers with a contact, so the rows added to x.DT stay densely numbered
        ' even when some grid rows are skipped.
        For i As Int32 = 0 To dataGridView1.Rows.Count - 1
            Dim pC As String = Contacts(dataGridView1.Rows(i).Cells(0).Value)
            If pC <> "" Then
                x.DT.Rows.Add()
                x.DT.Rows(n).Item(1) = dataGridView1.Rows(i).Cells(2).Value
                ' The pending count comes from grid column 4, which is the still value for that
                ' teacher.
                x.DT.Rows(n).Item(6) = msg & "Pending " & dataGridView1.Rows(i).Cells(4).Value & " Subjects"
                x.DT.Rows(n).Item(2) = pC
                n += 1
            End If
        Next
        x.ShowDialog()
        x.Dispose()
    End Sub
    ''' <summary>
    ''' Reads column 0 of each contact row for the staff number whose contact_types_type_id is below
    ''' 4. Non-empty values are joined with commas, and an empty string is returned when none exist,
    ''' which makes the SMS loop skip that teacher.
    ''' </summary>
    Private Function Contacts(SID As String) As String
        Dim Y As String = ""
        Dim DT As New DataTable
        ' Quotes in the staff number are doubled before they are embedded in the filter string.
        LoadDatatable(DT, "contacts", "contact_types_type_id < 4 And staff_tnum='" & Replace(SID, "'", "''") & "'", "", "address")
        Dim n As Int32 = 0
        If DT.Rows.Count > 0 Then
            For i As Int32 = 0 To DT.Rows.Count - 1
                If DT.Rows(i).Item(0) <> "" Then
                    If n = 0 Then
                        Y = DT.Rows(i).Item(0)
                    Else
                        Y &= "," & DT.Rows(i).Item(0)
                    End If
                    n += 1
                End If
            Next
        End If
        Return Y
    End Function
    Sub Button2Click(sender As Object, e As EventArgs)
        DGV_TO_EXCEL(dataGridView1, False, "")
    End Sub
    Sub Button3Click(sender As Object, e As EventArgs)
        contextMenuStrip2.Show(button3, New Point(0, button3.Height))
    End Sub
    Sub CopyFromPreviousTermToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Term 1 has no earlier term to copy from, so the copy only runs from term 2 on.
        If CurrentTerm > 1 Then
            If MsgBox("Are you sure you want to copy data from the previous term to the current term for unsubmitteb marks?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                copyMarks()
            End If
        Else
            MessageBox.Show("This function is for second and third terms")
        End If
    End Sub
    ''' <summary>
    ''' For each stream of the selected classes, and for each subject, pt counts students with
    ''' nothing in the previous term and ct counts those with nothing in the current term. In term
    ''' 3, for example, field1 is COALESCE(seq3, seq4, exam2) and field2 is COALESCE(seq5, seq6,
    ''' exam3).
    ''' </summary>
    Public Sub copyMarks()
        Dim i As Int32
        Dim Y As String = " WHERE classes_id IN ("
        For i = 0 To FromClass.Count - 1
            If i > 0 Then
                Y &= ","
            End If
            Y &= FromClass(i)
        Next
        Y &= ") "
        Dim CS As New DataTable
        LoadDatatable2(CS, "SELECT * FROM class_series" & Y)
        For i = 0 To CS.Rows.Count - 1
            Dim field1 = "COALESCE(seq" & (2 * (CurrentTerm - 1) - 1) & ", seq" & (2 * (CurrentTerm - 1)) & ", exam" & (CurrentTerm - 1) & ")"
            Dim field2 = "COALESCE(seq" & (2 * CurrentTerm - 1) & ", seq" & (2 * CurrentTerm) & ", exam" & CurrentTerm & ")"
            Dim query = "SELECT subjects_id as subj, COUNT(*) as n, SUM(If(isnull(" & field1 & "), 1, 0)) as pt, SUM(If(isnull(" & field2 & "), 1, 0)) as ct FROM results INNER JOIN registration ON (students_snum=registration_students_snum And acadyears_id=registration_acadyears_id)"
            query &= " WHERE acadyears_id=" & CurrentAcadYear
            query &= " AND class_series_classes_id=" & CS.Rows(i)("classes_id")
            query &= " AND class_series_series_id=" & CS.Rows(i)("series_id")
            query &= " AND class_series_streams_id=" & CS.Rows(i)("streams_id")
            query &= " GROUP BY subjects_id"
            Dim Subjs As New DataTable
            LoadDatatable2(Subjs, query)
            If Subjs.Rows.Count > 0 Then
                For j As Int32 = 0 To Subjs.Rows.Count - 1
                    ' The copy runs only when the previous term has at least one mark and the
                    ' current term has none for any student. Since ct = n means every current
                    ' field is null, overwriting them loses nothing.
                    If Subjs.Rows(j)("pt") < Subjs.Rows(j)("n") And Subjs.Rows(j)("ct") = Subjs.Rows(j)("n") Then
                        'copy
                        Dim DT As New DataTable
                        Dim sql = String.Format("SELECT * FROM results INNER JOIN registration ON (students_snum=registration_students_snum And acadyears_id=registration_acadyears_id) WHERE class_series_classes_id={0} AND class_series_series_id={1} AND class_series_streams_id={2} AND acadyears_id={3} AND subjects_id={4}", CS.Rows(i)("classes_id"), CS.Rows(i)("series_id"), CS.Rows(i)("streams_id"), CurrentAcadYear, Subjs.Rows(j)("subj"))
                        LoadDatatable2(DT, sql)
                        Dim LN As New TalneVel
                        ' Each subject group gets its own transaction. A failure rolls back only
                        ' that group, shows the error and moves on; groups already committed stay
                        ' copied.
                        Try
                            LN.InitializeTransaction()
                            For k As Int32 = 0 To DT.Rows.Count - 1
                                ' Fields are copied position for position; in term 3, seq6 = seq4,
                                ' seq5 = seq3 and exam3 = exam2. This runs for every student row
                                ' of the group, including students whose previous marks are null.
                                Dim replaceSeq = String.Format("UPDATE results SET seq{0} = seq{1}, seq{2} = seq{3}, exam{4} = exam{5} WHERE registration_acadyears_id={6} AND subjects_id={7} AND registration_students_snum='{8}'", 2 * CurrentTerm, 2 * (CurrentTerm - 1), 2 * CurrentTerm - 1, 2 * (CurrentTerm - 1) - 1, CurrentTerm, CurrentTerm - 1, CurrentAcadYear, Subjs.Rows(j)("subj"), Replace(DT.Rows(k)("students_snum").ToString(), "'", "''"))
                                LN.ExecuteTransaction(replaceSeq)
                            Next
                            LN.CommitTransaction()
                        Catch ex As Exception
                            LN.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error Copying marks")
                        Finally
                            LN.Dispose()
                        End Try
                    End If
                Next
            End If
        Next
    End Sub
    Sub FillNullsWithZerosToolStripMenuItemClick(sender As Object, e As EventArgs)
        If MsgBox("Are you sure you want to all empty marks with zeros?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            FillZeros()
        End If
    End Sub
    ''' <summary>
    ''' For the current term, each of the three mark fields is handled separately per subject group.
    ''' A field with at least one entered mark has its remaining nulls set to 0, while a field that
    ''' nobody has filled is left null, so it still shows as unsubmitted. For example, with n = 30,
    ''' s1 = 30 and s2 = 2, seq stays untouched and only the two null second-sequence marks become
    ''' 0.
    ''' </summary>
    Sub FillZeros()
        Dim i As Int32
        Dim Y As String = " WHERE classes_id IN ("
        For i = 0 To FromClass.Count - 1
            If i > 0 Then
                Y &= ","
            End If
            Y &= FromClass(i)
        Next
        Y &= ") "
        Dim CS As New DataTable
        LoadDatatable2(CS, "SELECT * FROM class_series" & Y)
        For i = 0 To CS.Rows.Count - 1
            Dim field1 = "seq" & (2 * CurrentTerm - 1)
            Dim field2 = "seq" & (2 * CurrentTerm)
            Dim field3 = "exam" & CurrentTerm
            Dim query = "SELECT subjects_id as subj, COUNT(*) as n, SUM(If(isnull(" & field1 & "), 1, 0)) as s1, SUM(If(isnull(" & field2 & "), 1, 0)) as s2, SUM(If(isnull(" & field3 & "), 1, 0)) as s3 FROM results INNER JOIN registration ON (students_snum=registration_students_snum And acadyears_id=registration_acadyears_id)"
            query &= " WHERE acadyears_id=" & CurrentAcadYear
            query &= " AND class_series_classes_id=" & CS.Rows(i)("classes_id")
            query &= " AND class_series_series_id=" & CS.Rows(i)("series_id")
            query &= " AND class_series_streams_id=" & CS.Rows(i)("streams_id")
            query &= " GROUP BY subjects_id"
            Dim Subjs As New DataTable
            LoadDatatable2(Subjs, query)
            If Subjs.Rows.Count > 0 Then
                For j As Int32 = 0 To Subjs.Rows.Count - 1
                    ' A group is loaded only when at least one of its three fields has some mark;
                    ' otherwise no statements are run for it.
                    If Subjs.Rows(j)("s1") < Subjs.Rows(j)("n") Or Subjs.Rows(j)("s2") < Subjs.Rows(j)("n") Or Subjs.Rows(j)("s3") < Subjs.Rows(j)("n") Then
                        Dim DT As New DataTable
                        Dim sql = String.Format("SELECT * FROM results INNER JOIN registration ON (students_snum=registration_students_snum And acadyears_id=registration_acadyears_id) WHERE class_series_classes_id={0} AND class_series_series_id={1} AND class_series_streams_id={2} AND acadyears_id={3} AND subjects_id={4}", CS.Rows(i)("classes_id"), CS.Rows(i)("series_id"), CS.Rows(i)("streams_id"), CurrentAcadYear, Subjs.Rows(j)("subj"))
                        LoadDatatable2(DT, sql)
                        Dim LN As New TalneVel
                        Try
                            LN.InitializeTransaction()
                            For k As Int32 = 0 To DT.Rows.Count - 1
                                ' Identifies one results row by year, subject and student number,
                                ' with quotes in the student number doubled.
                                Dim rn = String.Format("registration_acadyears_id={0} AND subjects_id={1} AND registration_students_snum='{2}'", CurrentAcadYear, Subjs.Rows(j)("subj"), Replace(DT.Rows(k)("students_snum").ToString(), "'", "''"))
                                If Subjs.Rows(j)("s1") < Subjs.Rows(j)("n") Then
                                    ' The IS NULL condition keeps existing marks; only the empty
                                    ' cells are zeroed.
                                    Dim t = String.Format("UPDATE results SET seq{0} = 0 WHERE {1} AND seq{2} IS NULL", 2 * CurrentTerm - 1, rn, 2 * CurrentTerm - 1)
                                    LN.ExecuteTransaction(t)
                                End If
                                If Subjs.Rows(j)("s2") < Subjs.Rows(j)("n") Then
                                    Dim t = String.Format("UPDATE results SET seq{0} = 0 WHERE {1} AND seq{2} IS NULL", 2 * CurrentTerm, rn, 2 * CurrentTerm)
                                    LN.ExecuteTransaction(t)
                                End If
                                If Subjs.Rows(j)("s3") < Subjs.Rows(j)("n") Then
                                    Dim t = String.Format("UPDATE results SET exam{0} = 0 WHERE {1} AND exam{2} IS NULL", CurrentTerm, rn, CurrentTerm)
                                    LN.ExecuteTransaction(t)
                                End If
                            Next
                            LN.CommitTransaction()
                        Catch ex As Exception
                            ' A failed group is rolled back alone; earlier groups remain committed
                            ' and the loop continues with the next subject.
                            LN.RollbackTransaction()
                            MessageBox.Show(ex.Message, "Error zeroing nulls")
                        Finally
                            LN.Dispose()
                        End Try
                    End If
                Next
            End If
        Next
    End Sub
End Class
