' Computes one class's report-card figures for an academic year. The constructor loads decision
' texts, and queryData loads the registered students into StudentsDT and one row per student and
' subject into SubjectsDT, then derives everything else in a fixed order. For each subject row it
' builds term and annual averages, then adds per-subject minimums, maximums, counts, class means
' and ranks. Only after that are coefficient-weighted student averages built from SubjectsDT, and
' then students are ranked and given class statistics. Each step reads columns an earlier step
' added, and the helpers share SubjectsDT.DefaultView by moving its RowFilter.
Imports System.Text

Public Class mCalculator
    Public StudentsDT As DataTable
    Public SubjectsDT As DataTable
    ''' <summary>
    ''' Filter values for every query in queryData: ay matches reg.acadyears_id, so.ay_id and
    ''' r_year, and cls, ser and strm match the registration's class, series and stream ids.
    ''' </summary>
    Public cls, ser, strm, ay As Integer
    ''' <summary>
    ''' When True, scores are pivoted from exam_result per test; when False, the stored seq/exam
    ''' columns and their percent weights are read from results.
    ''' </summary>
    Public [dynamic] As Boolean = False
    ''' <summary>
    ''' Set to True at the start of queryData and back to False only after its last step, so an
    ''' exception partway through leaves it True.
    ''' </summary>
    Public Loading As Boolean = True

    ''' <summary>
    ''' Keyed by remark id, these two dictionaries turn a student's ccd1..ccd3 codes into English
    ''' and French decision texts in studentAvgs.
    ''' </summary>
    Public ccd_en As New Dictionary(Of Integer, String)
    Public ccd_fr As New Dictionary(Of Integer, String)

    Public Sub New(_ay As Integer, Optional _dynamic As Boolean = False)
        ay = _ay
        dynamic = _dynamic

        Dim dt As DataTable = getdatatable("SELECT * FROM remark", "", True, 0)
        For _i = 0 To dt.Rows.Count - 1
            ccd_en(dt.Rows(_i)("id")) = dt.Rows(_i)("remark_en").ToString
            ccd_fr(dt.Rows(_i)("id")) = dt.Rows(_i)("remark_fr").ToString
        Next
    End Sub

    ''' <summary>
    ''' 1 ranks students by average, 2 by subjects passed, and 3 by subjects passed and then by
    ''' average. It is read from classes.rby, and a class row with no rby falls back to 1.
    ''' </summary>
    Private rankBy As Integer = 1

    Public Sub queryData(_cls As Integer, Optional _ser As Integer = 0, Optional _strm As Integer = 0)
        Loading = True
        cls = _cls
        ser = _ser
        strm = _strm

        ' If no class row matches, rankBy keeps the value from the previous queryData call on this
        ' instance.
        Dim dt As DataTable = getdatatable("SELECT rby FROM classes WHERE id=" & cls, "", True, 0)
        If dt.Rows.Count > 0 Then
            If dt.Rows(0)("rby") Is DBNull.Value Then
                rankBy = 1
            Else
                rankBy = dt.Rows(0)("rby")
            End If
        End If

        Dim whereStr As New StringBuilder
        whereStr.Append("reg.acadyears_id=" & ay)
        whereStr.Append(" AND reg.class_series_classes_id=" & cls)
        ' The stream filter is only applied inside the series branch, so a stream id given with
        ' ser = 0 is ignored.
        If ser > 0 Then
            whereStr.Append(" AND reg.class_series_series_id=" & ser)
            If strm > 0 Then
                whereStr.Append(" AND reg.class_series_streams_id=" & strm)
            End If
        End If

        ' The GenRank and GenSat columns are selected as Null only so StudentsDT carries them;
        ' nothing in this class writes them.
        Dim term1Cols As String = ", nt1 as Term1Note, abs1 as Term1Absences, adc1 as Term1AttendedDC, warn1 as Term1Warned" &
                 ", suspd1 as Term1Suspended, mbexp1 as Term1MightBeExpelled" &
                 ", ccd1" &
                 ", Null as Term1GenRank" &
                 ", Null as Term1GenSat"
        Dim term2Cols As String = ", nt2 as Term2Note, abs2 as Term2Absences, adc2 as Term2AttendedDC, warn2 as Term2Warned" &
                 ", suspd2 as Term2Suspended, mbexp2 as Term2MightBeExpelled" &
                 ", ccd2" &
                 ", Null as Term2GenRank" &
                 ", Null as Term2GenSat"
        Dim term3Cols As String = ", nt3 as Term3Note, abs3 as Term3Absences, adc3 as Term3AttendedDC, warn3 as Term3Warned" &
                 ", suspd3 as Term3Suspended, mbexp3 as Term3MightBeExpelled" &
                 ", ccd3" &
                 ", Null as Term3GenRank" &
                 ", Null as Term3GenSat"
        Dim annualCols As String = ", Null as AnnualGenRank" &
                 ", Null as AnnualGenSat"

        ' COALESCE turns missing fee figures into 0 so the fee_balance subtraction in studentAvgs
        ' never meets DBNull.
        Dim query As String = "SELECT UID as unique_id, snum, snum as regnum, sname as studentname, gender_id, gender_en, gender_fr, dob, pob, repeater, reg.class_series_classes_id, reg.class_series_series_id, reg.class_series_streams_id" &
                              term1Cols & term2Cols & term3Cols & annualCols &
                              ", COALESCE(fees, 0) as fees, COALESCE(paid, 0) as fee_paid" &
                              ", COALESCE(scholarship, 0) as scholarship" &
                              " FROM registration reg INNER JOIN students ON (snum=students_snum) INNER JOIN gender ON (gender.id=gender_id)" &
                              " WHERE " & whereStr.ToString
        StudentsDT = getdatatable(query, "", True, 0)

        ' {0} receives the score columns and {1} an extra join, both filled by String.Format below
        ' depending on the dynamic mode. The subject_offers join keeps only results for subjects
        ' offered to the student's class and series that year.
        query = "SELECT registration_students_snum as snum, res.subjects_id as SubjectId, subject_title as Title, tname as Teacher, subject_type_id as Type_id, Type_en, Type_fr, res.coef as coeff, countable {0}" &
                " FROM registration reg" &
                " INNER JOIN results res ON (registration_students_snum=students_snum AND registration_acadyears_id=acadyears_id)" &
                " INNER JOIN subject_offers so ON (so.ay_id= " & ay & " AND so.classes_id=reg.class_series_classes_id AND so.series_id=reg.class_series_series_id AND res.subjects_id=so.subjects_id)" &
                " INNER JOIN subjects ON (id=res.subjects_id)" &
                " LEFT JOIN class_teachers ct ON (reg.acadyears_id=ct.acadyears_id AND res.subjects_id=ct.subjects_id AND reg.class_series_classes_id=ct.class_series_classes_id AND reg.class_series_series_id=ct.class_series_series_id AND reg.class_series_streams_id=ct.class_series_streams_id)" &
                " LEFT JOIN staff ON (staff_tnum=tnum) LEFT JOIN subject_type st ON (st.id=so.subject_type_id) {1}" &
                " WHERE " & whereStr.ToString

        Dim ColSaves As String
        Dim agg As New StringBuilder
        ' This stays empty in stored mode, so the seq-renaming loops after the term averages do
        ' nothing then.
        Dim SeqExamsDT As New DataTable
        If [dynamic] Then
            Dim TestsDT As DataTable = getdatatable("SELECT test.id as testid, t_exam, t_coef, e_term, e_exam as is_exam FROM exam INNER JOIN test ON (exam.id=t_exam)", "", True, 0)
            '###################################################################################################################
            agg.Append("LEFT JOIN (SELECT r_year, r_subj, r_snum")
            For _t = 0 To TestsDT.Rows.Count - 1
                ' Each test column is a coefficient-weighted mean of that test's marks. A missing
                ' mark drops out of the numerator (NULL times coefficient) and contributes 0 to
                ' the denominator. For example, marks 14 with coefficient 1 and 10 with
                ' coefficient 3 give (14 + 30) / 4 = 11.
                agg.Append(String.Format(", ROUND(SUM(IF(r_test={0}, r_coef*r_mark, NULL))/SUM(IF(r_test={0}, IF(r_mark IS NULL, 0, r_coef), 0)), 2) as test{0}", TestsDT.Rows(_t)("testid")))
            Next
            ' For each term, all non-exam tests are pooled into one quizN column and all exam
            ' tests into one examN column, using the same weighted formula over the combined test
            ' ids.
            For _term = 1 To 3
                TestsDT.DefaultView.RowFilter = "e_term=" & _term & " AND is_exam = false"
                Dim test_list As New List(Of String)
                For _t = 0 To TestsDT.DefaultView.Count - 1
                    test_list.Add(String.Format("r_test={0}", TestsDT.DefaultView(_t)("testid")))
                Next
                ' A term with no matching tests still gets a null column, so the later reads of
                ' quizN and examN always find the column.
                If test_list.Count = 0 Then
                    agg.Append(String.Format(", null as quiz{0}", _term))
                Else
                    agg.Append(String.Format(", ROUND(SUM(IF({0}, r_coef*r_mark, NULL))/SUM(IF({0}, IF(r_mark IS NULL, 0, r_coef), 0)), 2) as quiz{1}",
                                             String.Join(" OR ", test_list.ToArray), _term))
                End If
                Dim exam_list As New List(Of String)
                TestsDT.DefaultView.RowFilter = "e_term=" & _term & " AND is_exam = true"
                For _t = 0 To TestsDT.DefaultView.Count - 1
                    exam_list.Add(String.Format("r_test={0}", TestsDT.DefaultView(_t)("testid")))
                Next
                If exam_list.Count = 0 Then
                    agg.Append(String.Format(", null as exam{0}", _term))
                Else
                    agg.Append(String.Format(", ROUND(SUM(IF({0}, r_coef*r_mark, NULL))/SUM(IF({0}, IF(r_mark IS NULL, 0, r_coef), 0)), 2) as exam{1}",
                                             String.Join(" OR ", exam_list.ToArray), _term))
                End If
            Next
            ' Each distinct t_exam becomes one seqN column, named with the exam id rather than 1
            ' to 6, which pools every test belonging to that exam.
            Dim SeqViews As New DataView(TestsDT)
            SeqExamsDT = SeqViews.ToTable(True, "t_exam")
            For _seq = 0 To SeqExamsDT.Rows.Count - 1
                Dim test_list As New List(Of String)
                TestsDT.DefaultView.RowFilter = "t_exam=" & SeqExamsDT.Rows(_seq)("t_exam")
                For _t = 0 To TestsDT.DefaultView.Count - 1
                    test_list.Add(String.Format("r_test={0}", TestsDT.DefaultView(_t)("testid")))
                Next
                agg.Append(String.Format(", ROUND(SUM(IF({0}, r_coef*r_mark, NULL))/SUM(IF({0}, IF(r_mark IS NULL, 0, r_coef), 0)), 2) as seq{1}", String.Join(" OR ", test_list.ToArray), SeqExamsDT.Rows(_seq)("t_exam")))
            Next

            ' Grouping by year, student and subject gives one score row per results row to join
            ' against. The LEFT JOIN keeps subjects that have no marks, with null scores.
            agg.Append(" FROM exam_result WHERE r_year=" & ay & " GROUP BY r_year, r_snum, r_subj")
            agg.Append(") DT ON (reg.acadyears_id=DT.r_year AND reg.students_snum=DT.r_snum AND res.subjects_id=DT.r_subj)")
            '######################################################################################################

            query = String.Format(query, ", DT.*", agg.ToString)
        Else
            ' The quiz columns are returned as null so both modes expose the same quiz1..quiz3
            ' names to the averaging and statistics code.
            ColSaves = ", seq1, seq2, seq3, seq4, seq5, seq6, null as quiz1, null as quiz2, null as quiz3, exam1, exam2, exam3" &
                              ", seq1percent, seq2percent, seq3percent, seq4percent, seq5percent, seq6percent, ex1percent, ex2percent, ex3percent"
            query = String.Format(query, ColSaves, "")
        End If
        SubjectsDT = getdatatable(query, "", True, 0)

        'Add averages and Remark Columns
        For i = 1 To 3
            ' These columns are added after the fill, so they start as DBNull on every row and are
            ' only written where a term has scores.
            SubjectsDT.Columns.Add("term" & i & "Avg", GetType(Decimal))
            SubjectsDT.Columns.Add("term" & i & "Remark_en", GetType(String))
            SubjectsDT.Columns.Add("term" & i & "Remark_fr", GetType(String))
        Next
        SubjectsDT.Columns.Add("annualAvg", GetType(Decimal))
        SubjectsDT.Columns.Add("annualRemark_en", GetType(String))
        SubjectsDT.Columns.Add("annualRemark_fr", GetType(String))

        ' Both totals are reset for every subject row, so each term that has an average counts
        ' equally toward that subject's annual average.
        Dim totavg, totcoef As Decimal
        For _i = 0 To SubjectsDT.Rows.Count - 1
            With SubjectsDT.Rows(_i)
                totcoef = 0
                totavg = 0
                For _term = 1 To 3
                    Dim totscore, sum As Decimal
                    totscore = 0
                    sum = 0
                    ' In dynamic mode, the term average is the plain mean of whichever of quizN
                    ' and examN exist. For example, quiz1 = 12 with exam1 null gives 12. This
                    ' branch sets no term remarks.
                    If [dynamic] Then
                        Dim att_count As Integer = 0
                        If .Item("quiz" & _term) IsNot DBNull.Value Then
                            sum += .Item("quiz" & _term)
                            att_count += 1
                        End If
                        If .Item("exam" & _term) IsNot DBNull.Value Then
                            sum += .Item("exam" & _term)
                            att_count += 1
                        End If
                        If att_count > 0 Then
                            Dim termavg As Decimal = RoundAZ(sum / att_count, 2)
                            .Item("term" & _term & "Avg") = termavg
                            totavg += termavg
                            totcoef += 1
                        End If

                    Else
                        ' Term n uses seq(2n-1), seq(2n) and examN, so term 2 reads seq3, seq4 and
                        ' exam2. Each mark is weighted by its own percent column.
                        Dim seqcolname, percentcolname As String
                        seqcolname = "seq" & (2 * _term - 1)
                        percentcolname = seqcolname & "percent"
                        If .Item(seqcolname) IsNot DBNull.Value Then
                            ' Each product is rounded before it is added. With seq1 = 12 at 30,
                            ' seq2 = 14 at 30 and exam1 = 10 at 40, sum = 360 + 420 + 400 = 1180
                            ' and totscore = 100, giving 11.8.
                            sum += RoundAZ(.Item(seqcolname) * .Item(percentcolname), 2)
                            totscore += .Item(percentcolname)
                        End If

                        seqcolname = "seq" & (2 * _term)
                        percentcolname = seqcolname & "percent"
                        If .Item(seqcolname) IsNot DBNull.Value Then
                            sum += RoundAZ(.Item(seqcolname) * .Item(percentcolname), 2)
                            totscore += .Item(percentcolname)
                        End If

                        seqcolname = "exam" & _term
                        percentcolname = "ex" & _term & "percent"
                        If .Item(seqcolname) IsNot DBNull.Value Then
                            sum += RoundAZ(.Item(seqcolname) * .Item(percentcolname), 2)
                            totscore += .Item(percentcolname)
                        End If
                        ' When no mark in the term is present, totscore stays 0. The term then
                        ' gets no average and is left out of the annual count, which avoids
                        ' dividing by zero.
                        If totscore > 0 Then
                            Dim tavg As Decimal = RoundAZ(sum / totscore, 2)
                            .Item("term" & _term & "Avg") = tavg
                            .Item("term" & _term & "Remark_en") = Remark(tavg, "en")
                            .Item("term" & _term & "Remark_fr") = Remark(tavg, "fr")
                            totavg += tavg
                            totcoef += 1
                        End If
                    End If
                Next
                ' The annual average is the mean of the available term averages. Terms of 11.8 and
                ' 13.2 with term 3 missing give 25 / 2 = 12.5.
                If totcoef > 0 Then
                    Dim annualavg As Decimal = RoundAZ(totavg / totcoef, 2)
                    .Item("annualAvg") = annualavg
                    .Item("annualRemark_en") = Remark(annualavg, "en")
                    .Item("annualRemark_fr") = Remark(annualavg, "fr")
                End If
            End With
        Next

        ' These are the SubjectsDT score columns that get statistics and ranks. In dynamic mode
        ' the first six fixed seq names are replaced, e.g. exams 4 and 7 give seq4, seq7, quiz1 …
        ' annualAvg.
        Dim subjal() As String = {"seq1", "seq2", "seq3", "seq4", "seq5", "seq6", "quiz1", "quiz2", "quiz3", "exam1", "exam2", "exam3", "term1Avg", "term2Avg", "term3Avg", "annualAvg"}
        If [dynamic] Then
            Dim lt As New List(Of String)
            For _seq = 0 To SeqExamsDT.Rows.Count - 1
                lt.Add("seq" & SeqExamsDT.Rows(_seq)("t_exam"))
            Next
            For _j = 6 To subjal.Length - 1
                lt.Add(subjal(_j))
            Next
            subjal = lt.ToArray
        End If
        SubjMinMax(subjal)

        'Subject Ranks
        SubjectRanks(subjal)

        ' SubjectRanks leaves the shared view filtered to its last subject, so the filter is
        ' cleared before the per-student pass.
        SubjectsDT.DefaultView.RowFilter = ""

        studentAvgs(subjal)

        ' These are the StudentsDT columns created by studentAvgs, where each score column without
        ' the Avg suffix gained one (seq1 became seq1Avg).
        subjal = {"seq1Avg", "seq2Avg", "seq3Avg", "seq4Avg", "seq5Avg", "seq6Avg", "quiz1Avg", "quiz2Avg", "quiz3Avg", "exam1Avg", "exam2Avg", "exam3Avg", "term1Avg", "term2Avg", "term3Avg", "annualAvg"}
        If [dynamic] Then
            Dim lt As New List(Of String)
            For _seq = 0 To SeqExamsDT.Rows.Count - 1
                lt.Add("seq" & SeqExamsDT.Rows(_seq)("t_exam") & "Avg")
            Next
            For _j = 6 To subjal.Length - 1
                lt.Add(subjal(_j))
            Next
            subjal = lt.ToArray
        End If

        ' Ranking must come after studentAvgs, because it sorts on the averages and SubjectsPassed
        ' counts that studentAvgs writes.
        RankStudentsWithTies(subjal)
        studentMinMax(subjal)

        Loading = False
    End Sub

    ''' <summary>
    ''' For each subject, gathers minimum, maximum, count, pass count and mean of every listed
    ''' column over all students taking it, then writes those figures back onto each of that
    ''' subject's rows that has a value.
    ''' </summary>
    Sub SubjMinMax(ByVal ParamArray x() As String)
        Dim vw As New DataView(Me.SubjectsDT)
        Dim sdt As DataTable
        For i = 0 To x.Length - 1
            SubjectsDT.Columns.Add(x(i) & "Min", GetType(Decimal))
            SubjectsDT.Columns.Add(x(i) & "Max", GetType(Decimal))
            ' For term1Avg this yields term1, so term1Min and term1Max are added as expression
            ' columns mirroring term1AvgMin and term1AvgMax. For seq1, the name is unchanged and
            ' those columns already exist, so nothing is added.
            Dim avgMinMax As String = x(i).Replace("Avg", "")
            If Not SubjectsDT.Columns.Contains(avgMinMax & "Min") Then
                SubjectsDT.Columns.Add(avgMinMax & "Min", GetType(Decimal), x(i) & "Min")
                SubjectsDT.Columns.Add(avgMinMax & "Max", GetType(Decimal), x(i) & "Max")
            End If
            SubjectsDT.Columns.Add(avgMinMax & "Sat", GetType(Integer))
            SubjectsDT.Columns.Add(avgMinMax & "Passed", GetType(Integer))
            SubjectsDT.Columns.Add(avgMinMax & "cAvg", GetType(Decimal))
        Next
        ' One pass per distinct subject id found in SubjectsDT.
        sdt = vw.ToTable(True, "subjectid")
        For Each r As DataRow In sdt.Rows
            Dim subj As Integer = r("subjectid")
            Dim maxes, mins As New List(Of Decimal)
            Dim tots As New List(Of Decimal)
            Dim sats, passed As New List(Of Integer)
            For i = 0 To x.Length - 1
                ' Sentinel starting values, so the first real mark replaces both the minimum and
                ' the maximum.
                mins.Add(Decimal.MaxValue)
                maxes.Add(Decimal.MinValue)
                tots.Add(0)
                sats.Add(0)
                passed.Add(0)
            Next
            SubjectsDT.DefaultView.RowFilter = "subjectid = " & subj
            If SubjectsDT.DefaultView.Count = 0 Then Continue For
            For i = 0 To SubjectsDT.DefaultView.Count - 1
                For j = 0 To x.Length - 1
                    If SubjectsDT.DefaultView(i).Item(x(j)) Is DBNull.Value Then
                        Continue For
                    End If
                    Dim val As Decimal = SubjectsDT.DefaultView(i).Item(x(j))
                    If val < mins(j) Then mins(j) = val
                    If val > maxes(j) Then maxes(j) = val
                    sats(j) += 1
                    tots(j) += val
                    ' Only countable subjects with a mark at or above _pm add to the pass count,
                    ' while every mark adds to Sat and to the mean.
                    If val >= _pm AndAlso SubjectsDT.DefaultView(i)("countable") = True Then
                        passed(j) += 1
                    End If
                Next
            Next
            'update dt default view
            For i = 0 To SubjectsDT.DefaultView.Count - 1
                For j = 0 To x.Length - 1
                    If SubjectsDT.DefaultView(i).Item(x(j)) Is DBNull.Value Then
                        Continue For
                    End If
                    ' A minimum above 20 or a maximum below 0 is not stored and stays null. Column
                    ' lookup is case-insensitive, so "min" finds the Min column added above.
                    If mins(j) <= 20 Then SubjectsDT.DefaultView(i).Item(x(j) & "min") = mins(j)
                    If maxes(j) >= 0 Then SubjectsDT.DefaultView(i).Item(x(j) & "max") = maxes(j)
                    Dim avgname As String = x(j).Replace("Avg", "")
                    SubjectsDT.DefaultView(i).Item(avgname & "Sat") = sats(j)
                    SubjectsDT.DefaultView(i).Item(avgname & "Passed") = passed(j)
                    If sats(j) > 0 Then SubjectsDT.DefaultView(i).Item(avgname & "cAvg") = RoundAZ(tots(j) / sats(j), 2)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds up the given values while skipping DBNull. The result is an Integer, so each value is
    ''' converted on addition.
    ''' </summary>
    Function sumArray(ByVal ParamArray x() As Object) As Integer
        Dim total As Integer = 0
        For i = 0 To x.Length - 1
            If x(i) Is DBNull.Value Then Continue For
            total += x(i)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Unlike SubjMinMax, this takes one mean across all rows of SubjectsDT regardless of subject,
    ''' and writes it only to rows that have a value. The cAvg column is added without a type.
    ''' </summary>
    Sub subjectClassAvg(ByVal ParamArray x() As String)
        For i = 0 To x.Length - 1
            Dim avgcol As String = x(i).Replace("Avg", "cAvg")
            SubjectsDT.Columns.Add(avgcol)
            Dim sum As Decimal = 0
            Dim cnt As Integer = 0
            For j = 0 To SubjectsDT.Rows.Count - 1
                If SubjectsDT.Rows(j).Item(x(i)) Is DBNull.Value Then Continue For
                sum += SubjectsDT.Rows(j).Item(x(i))
                cnt += 1
            Next
            If cnt > 0 Then
                Dim classAvg As Decimal = RoundAZ(sum / cnt, 2)
                For j = 0 To SubjectsDT.Rows.Count - 1
                    If SubjectsDT.Rows(j).Item(x(i)) Is DBNull.Value Then Continue For
                    SubjectsDT.Rows(j).Item(avgcol) = classAvg
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ranks each listed column separately within each subject. A rank column is named from the
    ''' score column with any Avg suffix dropped, e.g. term1Avg becomes term1Rank.
    ''' </summary>
    Sub SubjectRanks(ByVal ParamArray x() As String)
        Dim vw As New DataView(Me.SubjectsDT)
        Dim sdt As DataTable = vw.ToTable(True, "subjectid")

        For Each r As DataRow In sdt.Rows
            For i = 0 To x.Length - 1
                AddDescendingRankWithTies(r("subjectid"), x(i), x(i).Replace("Avg", "") & "Rank")
            Next
        Next
    End Sub

    ''' <summary>
    ''' Ranking is descending with shared ranks for ties and gaps after them. Rows with no value get
    ''' no rank, and a subject with no values in the column is left untouched.
    ''' </summary>
    Sub AddDescendingRankWithTies(subj As Integer, colName As String, rankColName As String)
        If Not SubjectsDT.Columns.Contains(rankColName) Then SubjectsDT.Columns.Add(rankColName, GetType(Integer))
        SubjectsDT.DefaultView.RowFilter = "subjectid=" & subj
        Dim values As New List(Of Decimal)
        For _i = 0 To SubjectsDT.DefaultView.Count - 1
            If SubjectsDT.DefaultView(_i).Item(colName) IsNot DBNull.Value Then values.Add(SubjectsDT.DefaultView(_i).Item(colName))
        Next
        If values.Count = 0 Then Return

        ' Sorting ascending then reversing gives a descending order, so the highest value gets
        ' rank 1.
        values.Sort()
        values.Reverse() '<<Descending
        Dim rankDict As New Dictionary(Of Decimal, Integer)
        Dim rank As Integer = 1
        Dim i As Integer = 0
        ' For values 15, 15, 12: 15 gets rank 1 and dupcount 2 moves rank to 3, so 12 gets rank 3.
        ' Equal values share one dictionary entry and therefore one rank.
        While i < values.Count
            Dim v As Decimal = values(i)                 '<<current unique value
            If Not rankDict.ContainsKey(v) Then
                rankDict(v) = rank    '<<If assign rank to unique values even when skipping 
            End If
            Dim dupcount As Integer = 0                  '<<dupcount=0 ensures minimum tie such that 1,1 gets rank=rank; and not rank+1
            While (i + dupcount < values.Count AndAlso values(i + dupcount) = v)
                dupcount += 1                           '<<dupcount used for skip ahead -- to skip repeated values since we have already "ranked" it
            End While
            rank += dupcount                            '<<prepare rank for next unique value
            i += dupcount
        End While

        ' Each row's rank is looked up by its exact Decimal value, so rows with equal marks
        ' receive the same rank.
        For i = 0 To SubjectsDT.DefaultView.Count - 1
            If SubjectsDT.DefaultView(i).Item(colName) IsNot DBNull.Value Then SubjectsDT.DefaultView(i).Item(rankColName) = rankDict(SubjectsDT.DefaultView(i).Item(colName))
        Next
    End Sub

    '================================================================================
    '[Average] calculated by multiplying the average by the coefficient
    '================================================================================
    Sub studentAvgs(ByVal ParamArray x() As String)
        Dim avgtotcols As New List(Of String)
        Dim avgcoefcols As New List(Of String)

        ' A name already ending in Avg is used as is, while others gain Avg. The remark, total and
        ' count columns always use the name without Avg, e.g. term1Remark_en or seq1TotalScore.
        For i = 0 To x.Length - 1
            If x(i).EndsWith("Avg") Then
                StudentsDT.Columns.Add(x(i), GetType(Decimal))
            Else
                StudentsDT.Columns.Add(x(i) & "Avg", GetType(Decimal))
            End If
            Dim avgNew As String = x(i).Replace("Avg", "")
            StudentsDT.Columns.Add(avgNew & "Remark_en", GetType(String))
            StudentsDT.Columns.Add(avgNew & "Remark_fr", GetType(String))

            StudentsDT.Columns.Add(avgNew & "TotalScore", GetType(Decimal))
            StudentsDT.Columns.Add(avgNew & "TotalCoef", GetType(Decimal))
            StudentsDT.Columns.Add(avgNew & "SubjectsAttempted", GetType(Integer))
            StudentsDT.Columns.Add(avgNew & "SubjectsPassed", GetType(Integer))
            avgtotcols.Add(avgNew & "TotalScore")
            avgcoefcols.Add(avgNew & "TotalCoef")
        Next

        'Add Decision Columns
        For _term = 1 To 3
            StudentsDT.Columns.Add("Term" & _term & "Decision_en", GetType(String))
            StudentsDT.Columns.Add("Term" & _term & "Decision_fr", GetType(String))
        Next

        StudentsDT.Columns.Add("fee_balance", GetType(Decimal))
        'calculate values for each student
        For Each row As DataRow In StudentsDT.Rows
            Dim student_num As String = CStr(row("snum"))
            ' Fees minus paid minus scholarship; all three were COALESCEd to 0 in the student
            ' query.
            row("fee_balance") = row("fees") - row("fee_paid") - row("scholarship")

            ' The student number is quoted here because snum is filtered as a string in this
            ' RowFilter.
            Me.SubjectsDT.DefaultView.RowFilter = "snum = '" & student_num & "'"
            If SubjectsDT.DefaultView.Count = 0 Then Continue For

            Dim avgscoresum, avgcoefsum As New List(Of Decimal)
            Dim subjtots, subjpassed As New List(Of Integer)
            For i = 0 To x.Length - 1
                avgscoresum.Add(0)
                avgcoefsum.Add(0)
                subjtots.Add(0)
                subjpassed.Add(0)
            Next
            For _i = 0 To SubjectsDT.DefaultView.Count - 1
                For _j = 0 To x.Length - 1
                    If SubjectsDT.DefaultView(_i).Item(x(_j)) Is DBNull.Value Then
                        Continue For
                    End If
                    ' Each subject contributes its mark times its coefficient, rounded. Subjects
                    ' at 12 with coeff 2 and 15 with coeff 1 give (24 + 15) / 3 = 13.
                    avgscoresum(_j) += RoundAZ(SubjectsDT.DefaultView(_i).Item(x(_j)) * SubjectsDT.DefaultView(_i).Item("coeff"), 2)
                    avgcoefsum(_j) += SubjectsDT.DefaultView(_i).Item("coeff")
                    subjtots(_j) += 1

                    ' A subject counts as passed only if it is countable and its mark is at least
                    ' _pm. Subjects with no mark in this column count neither as attempted nor as
                    ' passed.
                    If SubjectsDT.DefaultView(_i).Item("countable") AndAlso SubjectsDT.DefaultView(_i).Item(x(_j)) >= _pm Then
                        subjpassed(_j) += 1
                    End If
                Next
            Next

            For _j = 0 To x.Length - 1
                ' Columns where the student has no marks keep DBNull for the average, totals,
                ' remarks and counts.
                If avgcoefsum(_j) > 0 Then
                    Dim studentavg As Decimal = RoundAZ(avgscoresum(_j) / avgcoefsum(_j), 2)
                    If x(_j).EndsWith("Avg") Then
                        row(x(_j)) = studentavg
                    Else
                        row(x(_j) & "Avg") = studentavg
                    End If
                    row(avgcoefcols(_j)) = avgcoefsum(_j) 'TOTAL COEF
                    row(avgtotcols(_j)) = avgscoresum(_j) 'TOTAL SCORE
                    Dim avgRemark = x(_j).Replace("Avg", "")
                    row(avgRemark & "Remark_en") = Remark(studentavg, "en")
                    row(avgRemark & "Remark_fr") = Remark(studentavg, "fr")
                    row(avgRemark & "SubjectsAttempted") = subjtots(_j)
                    row(avgRemark & "SubjectsPassed") = subjpassed(_j)
                End If
            Next

            Dim annualcount As Integer = 0
            Dim annualsum As Decimal = 0
            For _term = 1 To 3
                If row("ccd" & _term) IsNot DBNull.Value Then
                    ' Each ccd code must exist as an id in the remark table loaded by the
                    ' constructor; otherwise the dictionary lookup throws.
                    row("Term" & _term & "Decision_en") = ccd_en(row("ccd" & _term))
                    row("Term" & _term & "Decision_fr") = ccd_fr(row("ccd" & _term))
                End If
                If row("term" & _term & "Avg") IsNot DBNull.Value Then
                    annualcount += 1
                    annualsum += row("term" & _term & "Avg")
                End If
            Next

            ' When CummulativeSubjectsCount is set, the annual passed count becomes the sum of the
            ' three term counts, replacing the value written by the loop above.
            If CummulativeSubjectsCount Then
                Dim annual_passed As Integer = 0
                If row("Term1SubjectsPassed") IsNot DBNull.Value Then
                    annual_passed += row("Term1SubjectsPassed")
                End If
                If row("Term2SubjectsPassed") IsNot DBNull.Value Then
                    annual_passed += row("Term2SubjectsPassed")
                End If
                If row("Term3SubjectsPassed") IsNot DBNull.Value Then
                    annual_passed += row("Term3SubjectsPassed")
                End If
                row("AnnualSubjectsPassed") = annual_passed
            End If

            ' This replaces the coefficient-weighted annualAvg from the loop above with the plain
            ' mean of the student's available term averages.
            If annualcount > 0 Then row("annualAvg") = RoundAZ(annualsum / annualcount, 2)
        Next
    End Sub

    ''' <summary>
    ''' Gives every student with a value in each listed column a rank in a new column named with Avg
    ''' replaced by Rank. Ties share a rank and the next distinct value takes its sorted position.
    ''' </summary>
    Private Sub RankStudentsWithTies(ByVal ParamArray x() As String)
        Dim dt = StudentsDT
        For Each coln In x
            Dim rankCol = coln.Replace("Avg", "Rank")
            Dim subjpassedCol = coln.Replace("Avg", "SubjectsPassed")
            dt.Columns.Add(rankCol, GetType(Integer))
            ' Students without this average are filtered out, so they get no rank. Each ranked row
            ' must have its SubjectsPassed value filled, which studentAvgs writes alongside the
            ' average.
            dt.DefaultView.RowFilter = coln & " IS NOT NULL"
            ' The sort must match the tie test below: by average only, by subjects passed only, or
            ' by passed count and then by average.
            Select Case rankBy
                Case 1
                    dt.DefaultView.Sort = coln + " DESC"
                Case 2
                    dt.DefaultView.Sort = subjpassedCol + " DESC"
                Case 3
                    dt.DefaultView.Sort = subjpassedCol + " DESC, " + coln + " DESC"
            End Select

            Dim lastVal As Decimal = -1
            Dim lastRank As Integer = 0
            Dim subjpassedcount As Integer = 0
            For i = 0 To dt.DefaultView.Count - 1
                Dim thisVal As Decimal = dt.DefaultView(i).Item(coln)
                Dim thissubjpassed As Integer = dt.DefaultView(i).Item(subjpassedCol)
                Dim currRank As Integer

                Select Case rankBy
                    Case 1
                        ' With rankBy 1 and averages 14, 14, 11, the second row copies rank 1 and
                        ' the third takes i + 1 = 3.
                        If i = 0 Then
                            currRank = 1
                        ElseIf thisVal = lastVal Then
                            currRank = lastRank
                        Else
                            currRank = i + 1
                        End If
                    Case 2
                        If i = 0 Then
                            currRank = 1
                        ElseIf thissubjpassed = subjpassedcount Then
                            currRank = lastRank
                        Else
                            currRank = i + 1
                        End If
                    Case 3
                        If i = 0 Then
                            currRank = 1
                        ElseIf thissubjpassed = subjpassedcount AndAlso thisVal = lastVal Then
                            currRank = lastRank
                        Else
                            currRank = i + 1
                        End If
                End Select
                dt.DefaultView(i).Item(rankCol) = currRank
                lastVal = thisVal
                lastRank = currRank
                subjpassedcount = thissubjpassed
            Next

        Next coln
        ' Ranking leaves the view filtered and sorted on the last column; only the filter is
        ' cleared here.
        dt.DefaultView.RowFilter = ""
    End Sub

    'STUDENT CLASS AVERAGES, MINIMUMS AND MAXIMUMS FOR STUDENTS
    '===========================================================
    Sub studentMinMax(ByVal ParamArray x() As String)
        Dim dt As DataTable = Me.StudentsDT
        Dim ClassCounts As New List(Of Integer)
        Dim ClassSumms, maxes, mins As New List(Of Decimal)
        Dim ClassPassed As New List(Of Integer)
        Dim avgNew As String
        For _j = 0 To x.Length - 1
            avgNew = x(_j).Replace("Avg", "")
            dt.Columns.Add(avgNew & "ClassAvg", GetType(Decimal))
            dt.Columns.Add(avgNew & "MinAvg", GetType(Decimal))
            dt.Columns.Add(avgNew & "MaxAvg", GetType(Decimal))
            dt.Columns.Add(avgNew & "Sat", GetType(Integer))
            dt.Columns.Add(avgNew & "Passed", GetType(Integer))
            ClassCounts.Add(0)
            ClassSumms.Add(0)
            mins.Add(Decimal.MaxValue)
            maxes.Add(Decimal.MinValue)
            ClassPassed.Add(0)
        Next

        'make vector for class averages and min and max using this vector
        For row_counter As Integer = 0 To StudentsDT.Rows.Count - 1
            For _j = 0 To x.Length - 1
                If StudentsDT.Rows(row_counter).Item(x(_j)) Is DBNull.Value Then Continue For
                Dim val As Decimal = CDec(StudentsDT.Rows(row_counter).Item(x(_j)))
                If val < mins(_j) Then mins(_j) = val
                If val > maxes(_j) Then maxes(_j) = val
                ClassCounts(_j) += 1
                ClassSumms(_j) += val
                ' Unlike the subject statistics, a pass here only compares the average with _pm
                ' and ignores the countable flag.
                If val >= _pm Then ClassPassed(_j) += 1
            Next
        Next

        'apply class mins and max to datatable
        For _i = 0 To x.Length - 1
            Dim avgcol As String = x(_i).Replace("Avg", "")
            For row_counter As Integer = 0 To StudentsDT.Rows.Count - 1
                ' Students without this average keep DBNull for its class figures, and Sat counts
                ' only students who have it.
                If StudentsDT.Rows(row_counter).Item(x(_i)) IsNot DBNull.Value Then
                    StudentsDT.Rows(row_counter).Item(avgcol & "MinAvg") = mins(_i)
                    StudentsDT.Rows(row_counter).Item(avgcol & "MaxAvg") = maxes(_i)
                    StudentsDT.Rows(row_counter).Item(avgcol & "Sat") = ClassCounts(_i)
                    StudentsDT.Rows(row_counter).Item(avgcol & "Passed") = ClassPassed(_i)
                    If ClassCounts(_i) > 0 Then
                        StudentsDT.Rows(row_counter).Item(avgcol & "ClassAvg") = RoundAZ(ClassSumms(_i) / ClassCounts(_i), 2)
                    End If
                End If
            Next
        Next

    End Sub


End Class
