''' <summary>
''' Builds a grid of per-class, per-student averages for one school section and academic year. The
''' grid covers either the current term or the whole year, and the user can export it or close the
''' form. LoadData rebuilds everything: it resets the mode columns, lists the section's classes, and
''' for each class runs a student query whose averaging subqueries are built to match the columns
''' just added. Class rows and student rows share one running row index, so grid column order and
''' SQL alias or ordinal order must stay in step. The StudAvg overloads turn the fetched averages
''' into term and annual figures, and the single menu item switches modes by calling LoadData again.
''' </summary>
Public Class TerminalStats
    ''' <summary>
    ''' Only the two button handlers here set it True, each just before closing the form.
    ''' </summary>
    Public OK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form opens in terminal mode; clor and FormStyle apply the shared look before the grid is
    ''' filled.
    ''' </summary>
    Public Sub TerminalStatsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        LoadData(False)
    End Sub

    ''' <summary>
    ''' Ann selects annual mode (True) or current-term mode (False). Each call rebuilds the menu,
    ''' columns and rows from scratch, so calling it again is how the mode is switched.
    ''' </summary>
    Private Sub LoadData(Optional Ann As Boolean = False)
        contextMenuStrip1.Items.Clear()

        ' The one menu item always offers the other mode, and its Tag carries the Ann value that
        ' XXToolStripMenuItemClick passes back here.
        If Ann Then
            label2.Text = "Annual ▼"
            contextMenuStrip1.Items.Add("Terminal")
            contextMenuStrip1.Items(0).Tag = False
            label1.Text = " Result Statistics"
        Else
            label2.Text = "Terminal ▼"
            contextMenuStrip1.Items.Add("Annual")
            contextMenuStrip1.Items(0).Tag = True

            label1.Text = "Term " & CurrentTerm & " Result Statistics"
        End If

        ' The item is new after the Clear above, so the handler is attached once to a fresh item
        ' rather than stacking on an old one.
        AddHandler contextMenuStrip1.Items(0).Click, AddressOf XXToolStripMenuItemClick

        ' stp is the first sequence number of the current term: term 1 shows Seq 1 and 2, term 2
        ' shows Seq 3 and 4, and term 3 shows Seq 5 and 6, the same as 2*CurrentTerm - 1. For any
        ' other CurrentTerm it stays 1.
        Dim stp As Integer = 1
        If CurrentTerm = 2 Then stp = 3
        If CurrentTerm = 3 Then stp = 5

        ' Columns 0 to 4 are the fixed columns filled for every student (serial, number, name,
        ' gender, date of birth). Every column after them belongs to a mode and is dropped here.
        While (dataGridView1.Columns.Count > 5)
            dataGridView1.Columns. _
                RemoveAt(dataGridView1.Columns.Count - 1)
        End While

        dataGridView1.Rows.Clear()


        ' These are the exam weights, indexed 1 to 3 by term. A value of 0 or less means that term
        ' gets no Exam column and no exam subquery.
        Dim exm_p(3) As Decimal
        exm_p(1) = ExamPercent1("")
        exm_p(2) = ExamPercent2("")
        exm_p(3) = ExamPercent3("")
        Dim i As Integer
        ' In annual mode each term has Seq, Seq, an optional Exam and Term. With all three exams
        ' that is columns 5-8, 9-12 and 13-16, with the annual average at 17; with no exams it is
        ' 5-7, 8-10 and 11-13, with the average at 14. The filling loop below recomputes these
        ' positions and must match them.
        If Ann Then
            dataGridView1.Columns.Add("Seq1", "Seq 1")
            dataGridView1.Columns.Add("Seq2", "Seq 2")
            If exm_p(1) > 0 Then
                dataGridView1.Columns.Add("Exam1", "Exam 1")
            End If
            dataGridView1.Columns.Add("term1", "Term 1")

            dataGridView1.Columns.Add("Seq3", "Seq 3")
            dataGridView1.Columns.Add("Seq4", "Seq 4")
            If exm_p(2) > 0 Then
                dataGridView1.Columns.Add("Exam2", "Exam 2")
            End If
            dataGridView1.Columns.Add("term2", "Term 2")

            dataGridView1.Columns.Add("Seq5", "Seq 5")
            dataGridView1.Columns.Add("Seq6", "Seq 6")
            If exm_p(3) > 0 Then
                dataGridView1.Columns.Add("Exam3", "Exam 3")
            End If
            dataGridView1.Columns.Add("term3", "Term 3")

            dataGridView1.Columns.Add("AnnAvg", "Ann. Avg.")
            For i = 5 To dataGridView1.Columns.Count - 1
                dataGridView1.Columns(i).Width = 60
            Next
        Else
            ' Terminal layout puts the two sequences in columns 5 and 6, then the exam in 7 when
            ' exam_p > 0, then the term average in 7 or 8.
            dataGridView1.Columns.Add("Seq1", "Seq " & stp)
            dataGridView1.Columns.Add("Seq2", "Seq " & (stp + 1))
            If exam_p > 0 Then
                dataGridView1.Columns.Add("Exam", "Exam " & CurrentTerm)
            End If
            dataGridView1.Columns.Add("Avg", "Term Avg.")
        End If

        Using cmd As New TalneVel
        Try
            ' Lists every class/series/stream combination of section sch. Its ordering fixes the
            ' order of the class blocks in the grid.
            cmd.SQL = "SELECT classname, series_name, name, classes_id, series_id, streams_id, " & _
                      "classes.sections_id as sch_id, class_master, maximum, level " & _
                      "FROM series INNER JOIN (streams INNER JOIN " & _
                      "(classes INNER JOIN class_series ON classes.id = " & _
                      "class_series.classes_id) ON streams.id = class_series.streams_id) " & _
                      "ON series.id = class_series.series_id WHERE classes.sections_id=@sch" & _
                      " ORDER BY cycle, level, classname, series_name, name;"

            cmd.InitializeCommand()
            cmd.AddParameter("@sch", MySql.Data.MySqlClient.MySqlDbType.Int32, 20, sch)
            cmd.OpenConnection()
            cmd.DataReader = cmd.Command.ExecuteReader()
            ' k is the index of the grid row last added. Because the rows were cleared above,
            ' Rows.Add followed by Rows(k) always reaches the new row, for class header rows and
            ' student rows alike.
            Dim k As Integer = 0
            If cmd.DataReader.HasRows Then
                While cmd.DataReader.Read()
                    dataGridView1.Rows.Add()
                    Dim sc As String = ""

                    ' The label is the class's composite name, as Classname builds it everywhere.
                    sc = Classname(cmd.DataReader.Item("classes_id"), cmd.DataReader.Item("series_id"), cmd.DataReader.Item("streams_id"))

                    ' A class header row gets only this label, in the number column; its other
                    ' cells stay empty.
                    dataGridView1.Rows(k).Cells(1).Value = sc
                    k = k + 1

                    ' Each class gets its own TalneVel for the student query, opened while cmd's
                    ' reader is still being read.
                    Using snt As New TalneVel
                        Try
                            Dim ssq As String = ""
                            Dim n As Integer

                            ' Annual mode asks for all six sequence averages plus any exam
                            ' averages. Each gets an outer alias (sq1..sq6, exmav1..exmav3) so the
                            ' filling code can read it by name.
                            If Ann Then

                                For term As Integer = 1 To 3
                                    n = 2 * term - 1
                                    ' The denominator sums coef only over subjects that have a
                                    ' mark: seqN - seqN is 0 for a mark and NULL for none, so
                                    ' COALESCE gives 0 or 1 and (1 - it) gives 1 or 0. For
                                    ' example, marks 12 (coef 2), 15 (coef 3) and none (coef 4)
                                    ' give (24 + 45) / 5 = 13.8. With no marks at all, the
                                    ' division by zero gives NULL in MySQL.
                                    ssq = ssq & ", (select ROUND(sum(seq" & n & "*coef)/sum((1 - COALESCE(seq" & n & " - seq" _
                                        & n & ", 1))*coef), 2) As av" & n & " from results WHERE  " & _
                                        "registration_students_snum=snum AND registration_acadyears_id=@YearID" & _
                                        ") as sq" & n

                                    n = 2 * term
                                    ssq = ssq & ", (select ROUND(sum(seq" & n & "*coef)/sum((1 - COALESCE(seq" & n & " - seq" _
                                        & n & ", 1))*coef), 2) As av" & n & " from results WHERE  " & _
                                        "registration_students_snum=snum AND registration_acadyears_id=@YearID" & _
                                        ") as sq" & n

                                    ' An exam subquery is added only for terms whose exam weight
                                    ' is positive, mirroring the Exam columns added above.
                                    Select Case term
                                        Case 1
                                            If exm_p(1) > 0 Then ssq = ssq & _
                                            ", (select ROUND(sum(exam" & term & "*coef)/sum((1 - COALESCE(exam" & term & " - exam" _
                                            & term & ", 1))*coef), 2) As exmav" & term & " from results WHERE  " & _
                                            "registration_students_snum=snum AND registration_acadyears_id=@YearID" & ") as exmav" & term
                                        Case 2
                                            If exm_p(2) > 0 Then ssq = ssq & _
                                            ", (select ROUND(sum(exam" & term & "*coef)/sum((1 - COALESCE(exam" & term & " - exam" _
                                            & term & ", 1))*coef), 2) As exmav" & term & " from results WHERE  " & _
                                            "registration_students_snum=snum AND registration_acadyears_id=@YearID" & ") as exmav" & term
                                        Case 3
                                            If exm_p(3) > 0 Then ssq = ssq & _
                                            ", (select ROUND(sum(exam" & term & "*coef)/sum((1 - COALESCE(exam" & term & " - exam" _
                                            & term & ", 1))*coef), 2) As exmav" & term & " from results WHERE  " & _
                                            "registration_students_snum=snum AND registration_acadyears_id=@YearID" & ") as exmav" & term

                                    End Select
                                Next
                            Else
                                ' Terminal mode leaves these subqueries without outer aliases, so
                                ' they are read by position: 6 and 7 for the two sequences and 8
                                ' for the exam.
                                n = 2 * CurrentTerm - 1
                                ssq = ", (select ROUND(sum(seq" & n & "*coef)/sum((1 - COALESCE(seq" & n & " - seq" _
                                    & n & ", 1))*coef), 2) As av" & n & " from results WHERE  " & _
                                    "registration_students_snum=snum AND registration_acadyears_id=@YearID" & _
                                    ")"

                                n = 2 * CurrentTerm
                                ssq = ssq & ", (select ROUND(sum(seq" & n & "*coef)/sum((1 - COALESCE(seq" & n & " - seq" _
                                    & n & ", 1))*coef), 2) As av" & n & " from results WHERE  " & _
                                    "registration_students_snum=snum AND registration_acadyears_id=@YearID" & _
                                    ")"

                                ' Exam columns are numbered by term (exam1 to exam3), while
                                ' sequence columns run from seq1 to seq6.
                                n = CurrentTerm

                                If exam_p > 0 Then
                                    ssq = ssq & _
                                          ", (select ROUND(sum(exam" & n & "*coef)/sum((1 - COALESCE(exam" & n & " - exam" _
                                          & n & ", 1))*coef), 2) As exmav" & n & " from results WHERE  " & _
                                          "registration_students_snum=snum AND registration_acadyears_id=@YearID" & ")"
                                End If
                            End If


                            ' Select positions are fixed: snum 0, repeater 1, sname 2, dob 3, doe
                            ' 4, the gender label for lng 5, then the subqueries from 6, with
                            ' gender_id last. Adding a column before ssq shifts every ordinal used
                            ' below. Students are sorted by name without regard to case.
                            snt.SQL = "SELECT snum, repeater, sname, dob, doe, gender_" & lng & ssq & _
                                      ", gender_id" & " FROM (gender INNER JOIN students ON gender.id = students.gender_id) INNER JOIN " & _
                                      "registration ON students.snum = registration.students_snum WHERE " & _
                                      "registration.acadyears_id = @YearID AND registration." & _
                                      "class_series_classes_id = @Cls AND registration.class_series" & _
                                      "_series_id = @Ser AND registration.class_series_streams_id =" & _
                                      " @str ORDER BY ucase(students.sname) ASC;"
                            snt.InitializeCommand()
                            ' All four filters come from the current year and from the outer
                            ' reader's current class row.
                            snt.AddParameter("@YearID", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, CurrentAcadYear)
                            snt.AddParameter("@Cls", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, cmd.DataReader.Item("classes_id"))
                            snt.AddParameter("@Ser", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, cmd.DataReader.Item("series_id"))
                            snt.AddParameter("@str", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, cmd.DataReader.Item("streams_id"))

                            snt.OpenConnection()
                            snt.DataReader = snt.Command.ExecuteReader()
                            ' L numbers the students from 1 within each class.
                            Dim L As Integer = 1
                            Dim cl As Integer
                            If snt.DataReader.HasRows Then
                                While snt.DataReader.Read()
                                    dataGridView1.Rows.Add()
                                    dataGridView1.Rows(k).Cells(0).Value = L
                                    dataGridView1.Rows(k).Cells(1).Value = snt.DataReader.Item("snum").ToString()
                                    dataGridView1.Rows(k).Cells(2).Value = snt.DataReader.Item("sname").ToString()
                                    ' Position 5 is gender_ with the lng suffix, read by position
                                    ' because its name changes with lng.
                                    dataGridView1.Rows(k).Cells(3).Value = snt.DataReader.Item(5).ToString()
                                    dataGridView1.Rows(k).Cells(4).Value = Format(snt.DataReader.Item("dob"), "dd-MMM-yyyy")

                                    If Ann Then
                                        cl = 5
                                        Dim tot(3) As Integer
                                        Dim tl As Integer = 5
                                        For term As Integer = 1 To 3

                                            ' cl walks across the row. Each term fills cl and
                                            ' cl+1, then either the exam at cl+2 and the term
                                            ' average at cl+3, or the term average at cl+2.
                                            dataGridView1.Rows(k).Cells(cl).Value = snt.DataReader.Item("sq" & 2 * term - 1)

                                            dataGridView1.Rows(k).Cells(cl + 1).Value = snt.DataReader.Item("sq" & 2 * term)
                                            If exm_p(term) > 0 Then
                                                dataGridView1.Rows(k).Cells(cl + 2).Value = snt.DataReader.Item("exmav" & term)
                                                dataGridView1.Rows(k).Cells(cl + 3).Value = StudAvg(snt.DataReader.Item("sq" & 2 * term - 1), _
                                                                                                    snt.DataReader.Item("sq" & 2 * term), _
                                                                                                    snt.DataReader.Item("exmav" & term), exm_p(term))
                                                ' tot records which column holds each term's
                                                ' average, because that position shifts with any
                                                ' exam columns before it.
                                                tot(term) = cl + 3
                                                ' Together with the +3 below, cl moves 4 columns for
                                                ' a term with an exam and 3 for a term without one.
                                                cl = cl + 1
                                            Else
                                                dataGridView1.Rows(k).Cells(cl + 2).Value = StudAvg(snt.DataReader.Item("sq" & 2 * term - 1), _
                                                                                                    snt.DataReader.Item("sq" & 2 * term))
                                                tot(term) = cl + 2

                                            End If

                                            cl = cl + 3
                                            tl = tl + 3
                                        Next
                                        ' The annual average is the plain mean of the three term
                                        ' averages already in this row; terms whose cell holds no
                                        ' number are left out.
                                        dataGridView1.Rows(k).Cells(cl).Value = StudAvg(dataGridView1.Rows(k).Cells(tot(1)).Value, _
                                                                                        dataGridView1.Rows(k).Cells(tot(2)).Value, _
                                                                                        dataGridView1.Rows(k).Cells(tot(3)).Value)
                                    Else
                                        ' Positions 6, 7 and 8 match the order of the subqueries
                                        ' built for terminal mode.
                                        dataGridView1.Rows(k).Cells(5).Value = snt.DataReader.Item(6)
                                        dataGridView1.Rows(k).Cells(6).Value = snt.DataReader.Item(7)

                                        ' exam_p decides the columns, the SQL and this branch, so
                                        ' all three must see the same value.
                                        If exam_p > 0 Then
                                            dataGridView1.Rows(k).Cells(7).Value = snt.DataReader.Item(8)

                                            dataGridView1.Rows(k).Cells(8).Value = StudAvg(snt.DataReader.Item(6), _
                                                                                           snt.DataReader.Item(7), _
                                                                                           snt.DataReader.Item(8), exam_p)
                                        Else
                                            dataGridView1.Rows(k).Cells(7).Value = StudAvg(snt.DataReader.Item(6), _
                                                                                           snt.DataReader.Item(7))

                                        End If
                                    End If
                                    k = k + 1
                                    L = L + 1
                                End While
                            End If
                            snt.DataReader.Close()
                            snt.CloseConnection()
                        Catch ex As Exception
                            ' A failure for one class shows this message and the outer loop goes
                            ' on to the next class; rows already added for the failed class stay.
                            MessageBox.Show(ex.Message, "Error Reading Students")
                        End Try
                    End Using

                End While
            End If
            cmd.DataReader.Close()
            cmd.CloseConnection()
        Catch ex As Exception
            ' A failure in the classes query ends the whole load, but rows added so far remain in
            ' the grid.
            MessageBox.Show(ex.Message, "Load Classes")
        End Try
        End Using
    End Sub

    ''' <summary>
    ''' Takes the plain mean of whichever of the two marks parse as decimals; DBNull becomes an
    ''' empty string and is skipped. For example, 12 and DBNull give 12. If neither parses, the
    ''' result is Nothing and the cell stays empty.
    ''' </summary>
    Private Function StudAvg(ByVal mrk1 As Object, ByVal mrk2 As Object) As Object
        Dim av As Object = Nothing
        Dim coef As Integer = 0
        Dim tot As Decimal = 0
        Dim m As Decimal = Nothing
        If Decimal.TryParse(mrk1.ToString(), m) Then
            tot = tot + m
            coef = coef + 1
        End If
        m = 0
        If Decimal.TryParse(mrk2.ToString(), m) Then
            tot = tot + m
            coef = coef + 1
        End If
        ' Dividing by coef (1 or 2) averages only the marks that are present.
        If coef > 0 Then av = RoundAZ(tot / coef, 2)
        Return av
    End Function

    ''' <summary>
    ''' Blends the sequence mean with the exam mark, where exp is the exam's percentage weight. For
    ''' example, sequences 10 and 14 give 12; with exam 16 and exp 40 the result is (60 × 12 + 40 ×
    ''' 16) / 100 = 13.6.
    ''' </summary>
    Private Function StudAvg(ByVal mrk1 As Object, ByVal mrk2 As Object, ByVal mrk3 As Object, ByVal exp As Decimal) As Object
        Dim coef As Integer = 0
        Dim tot As Decimal = 0
        Dim av As Object
        Dim m As Decimal = Nothing
        If Decimal.TryParse(mrk1.ToString(), m) Then
            tot = tot + m
            coef = coef + 1
        End If
        m = 0
        If Decimal.TryParse(mrk2.ToString(), m) Then
            tot = tot + m
            coef = coef + 1
        End If

        ' Without a usable exam mark, the sequence mean is returned on its own.
        If coef > 0 Then
            If Decimal.TryParse(mrk3.ToString(), m) Then
                av = RoundAZ(((((100D - exp) * (tot / coef)) + (exp * m)) / 100D), 2)
            Else
                av = RoundAZ(tot / coef, 2)
            End If
        Else
            ' With no sequence mark, the exam value is returned as it came, possibly DBNull,
            ' without weighting.
            av = mrk3
        End If
        Return av
    End Function

    ''' <summary>
    ''' Takes the equal-weight mean of up to three values for the annual average. Unlike the other
    ''' overloads it accepts Nothing, which the two-mark overload returns when no mark parses.
    ''' </summary>
    Private Function StudAvg(ByVal mrk1 As Object, ByVal mrk2 As Object, ByVal mrk3 As Object) As Object
        Dim av As Object = Nothing
        Try
            Dim coef As Integer = 0
            Dim tot As Decimal = 0

            Dim m As Decimal = Nothing
            If Not mrk1 Is Nothing Then
                If Decimal.TryParse(mrk1.ToString(), m) Then
                    tot = tot + m
                    coef = coef + 1
                End If
            End If
            If Not mrk2 Is Nothing Then
                m = 0
                If Decimal.TryParse(mrk2.ToString(), m) Then
                    tot = tot + m
                    coef = coef + 1
                End If
            End If
            If Not mrk3 Is Nothing Then
                m = 0
                If Decimal.TryParse(mrk3.ToString(), m) Then
                    tot = tot + m
                    coef = coef + 1
                End If
            End If
            If coef > 0 Then av = RoundAZ(tot / coef, 2)
        Catch ex As Exception
            ' Any failure is reported and the cell receives Nothing.
            MessageBox.Show(ex.Message, "error calculating ann avg.")
        End Try
        Return av
    End Function

    ''' <summary>
    ''' Closes without exporting.
    ''' </summary>
    Sub Button2Click(sender As Object, e As EventArgs)
        OK = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Exports the grid as shown, in whichever mode is current, before closing.
    ''' </summary>
    Sub Button1Click(sender As Object, e As EventArgs)
        DGV_TO_EXCEL(dataGridView1, False, "")
        OK = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' sender.tag is read late-bound. It holds the Boolean stored in LoadData, so the grid reloads
    ''' in the mode the item names.
    ''' </summary>
    Sub XXToolStripMenuItemClick(sender As Object, e As EventArgs)
        LoadData(sender.tag)
    End Sub

    ''' <summary>
    ''' Opens the mode menu just below label2, which shows the current mode with a ▼ hint.
    ''' </summary>
    Sub Label2Click(sender As Object, e As EventArgs)
        contextMenuStrip1.Show(label2, New Point(0, label2.Height))
    End Sub


End Class
