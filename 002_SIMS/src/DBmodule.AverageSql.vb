' Builds SQL expressions and SELECT statements that let the database compute student term and
' annual averages from the registration, results and subject_offers tables, and adds small
' WinForms and printing helpers. MarkTermAvgSQL holds the per-term weighted-average formula, and
' TermAvgSQL forwards to it. AnnualAvgSQL, results, results2 and SubjectsCount embed that formula,
' so averages are computed per row in the query. CurrentClass and SubjectsCount run their queries
' through a TalneVel object inside Using, calling InitializeCommand, OpenConnection and
' ExecuteReader in that order before closing the reader and connection. Module-level values such
' as CurrentAcadYear, lng and NotRegistered are shared with the rest of the module.
Imports System.Text
Imports System.Drawing.Printing
Imports System.Net

Partial Module DBmodule


    ''' <summary>
    ''' Returns a class label for student sid in the current academic year, built from the first
    ''' registration row. Specification 0 passes the class and series ids to Classname, and 1 also
    ''' passes the stream id. Values 2 to 5 pass a column, a table and an id filter to Dlookup. Any
    ''' other specification, or a student with no row, returns the localized NotRegistered text.
    ''' </summary>
    Public Function CurrentClass(ByVal sid As String, Optional specification As Integer = 0) As String
        ' NotRegistered is reassigned on every call from lng, so the module-level text follows the
        ' current language.
        If lng = "en" Then
            NotRegistered = "Not Registered"
        Else
            NotRegistered = "Non Inscrit"
        End If
        Dim st As String = NotRegistered
        Using com As New TalneVel
            Try
                ' The student number is embedded as a quoted literal with backslashes and single
                ' quotes doubled, while the academic year is concatenated as a number.
                com.SQL = "SELECT class_series_classes_id,class_series_series_id,class_series_streams_id   FROM registration where acadyears_id = " & CurrentAcadYear & " and students_snum='" & Replace(Replace(sid, "\", "\\"), "'", "''") & "';"
                com.InitializeCommand()
                com.OpenConnection()
                com.DataReader = com.Command.ExecuteReader()

                If com.DataReader.HasRows Then
                    com.DataReader.Read()
                    Select Case specification
                        Case 0
                            st = Classname(com.DataReader(0), com.DataReader(1))
                        Case 1
                            st = Classname(com.DataReader(0), com.DataReader(1), com.DataReader(2))
                        Case 2
                            st = Dlookup("classname", "classes", "id=" & com.DataReader(0), False)
                        Case 3
                            st = Dlookup("series_name", "series", "id=" & com.DataReader(1), False)
                        Case 4
                            st = Dlookup("name", "streams", "id=" & com.DataReader(2), False)
                        Case 5
                            st = Dlookup("fullname", "series", "id=" & com.DataReader(1), False)
                    End Select
                End If

                com.DataReader.Close()
                com.CloseConnection()
            Catch ex As Exception
                ' On any failure the message is shown and st is returned as it stood, normally
                ' still NotRegistered.
                MessageBox.Show(ex.Message, "Read Section Details error")
            End Try
        End Using
        Return st
    End Function

    ''' <summary>
    ''' A negative-one year means the current academic year. Termavg is called once for each of
    ''' terms 1, 2 and 3, and the three results are combined by AnualAverage.
    ''' </summary>
    Public Function AnnualAverage(ByVal sid As String, Optional ByVal ay As Integer = -1) As String
        If ay = -1 Then
            ay = CurrentAcadYear
        End If

        Return AnualAverage(Termavg(sid, 1, ay), Termavg(sid, 2, ay), Termavg(sid, 3, ay))
    End Function

    ''' <summary>
    ''' Gives every term a weight of 1. The COALESCE tries all three terms first; any NULL term
    ''' makes that sum NULL, so it falls to the pairs (1,2), (1,3) and (3,2), then to single terms.
    ''' Example: term1 = 12, term2 NULL, term3 = 14 makes the first two candidates NULL, and the
    ''' third gives (12+14)/2 = 13, which is rounded to 2 places.
    ''' </summary>
    Public Function AnnualAvgSQL(Optional ByVal Ann As Integer = 0) As String
        Dim strTemp As String, t1, t2, t3 As Integer
        t1 = 1
        t2 = 1
        t3 = 1
        Dim av1, av2, av3 As String
        av1 = TermAvgSQL(1)
        av2 = TermAvgSQL(2)
        av3 = TermAvgSQL(3)
        ' Placeholders {0} to {2} are the weights and {3} to {5} are the full term expressions, so
        ' each term expression is repeated several times in the final SQL.
        strTemp = "ROUND(COALESCE(({3}*{0} + {4}*{1} + {5}*{2})/({0} + {1} + {2}), ({3}*{0} + {4}*{1})/({0} + {1}), ({3}*{0} + {5}*{2})/({0} + {2}), ({5}*{2} + {4}*{1})/({2} + {1}), {3}, {4}, {5}), 2)"

        Return String.Format(strTemp, t1, t2, t3, av1, av2, av3)
    End Function

    Public Function TermAvgSQL(ByVal tm As Integer) As String
        Return MarkTermAvgSQL(tm)
    End Function

    ''' <summary>
    ''' Term tm uses sequences 2*tm-1 and 2*tm and exam tm. Each present mark is multiplied by its
    ''' percent, and the sum is divided by the percents of present marks only. Example with tm = 2:
    ''' seq3 = 10 at 25, seq4 NULL at 25, exam2 = 14 at 50 gives (250+0+700)/(25+0+50) = 12.67. With
    ''' all three NULL the denominator is 0, and MySQL returns NULL for that division.
    ''' </summary>
    Public Function MarkTermAvgSQL(ByVal tm As Integer) As String
        Dim strTemp As String
        strTemp = "(COALESCE(seq{0}*seq{0}percent, 0) + COALESCE(seq{1}*seq{1}percent, 0) + COALESCE(exam{2}*ex{2}percent, 0))"
        strTemp = strTemp + "/(IF(seq{0} IS NULL, 0, seq{0}percent) + IF(seq{1} IS NULL, 0, seq{1}percent) + IF(exam{2} IS NULL, 0, ex{2}percent))"
        Return "ROUND(" + String.Format(strTemp, 2 * tm - 1, 2 * tm, tm) + ", 2)"
    End Function


    ''' <summary>
    ''' Returns a select-list fragment from the first subject_offers row matching class, series,
    ''' subject and current year. Each percent is written as a literal aliased to its own column
    ''' name, for example 25 as seq1percent. No matching row returns an empty string.
    ''' </summary>
    Public Function getExamRatio(ByVal cls As Integer, ByVal ser As Integer, ByVal subj As Integer, Optional ByVal term As Integer = 0) As String
        Dim j As Integer
        Dim dt As New DataTable
        Dim fl As New List(Of String)
        Dim str As String
        ' Fills fl in groups of three per term: seq1percent, seq2percent, ex1percent, then
        ' seq3percent and so on. The index ranges below rely on this order; for example, term 2
        ' takes indices 3 to 5, which are seq3percent, seq4percent and ex2percent.
        For i As Integer = 1 To 3
            fl.Add("seq" & (2 * i - 1) & "percent")
            fl.Add("seq" & (2 * i) & "percent")
            fl.Add("ex" & i & "percent")
        Next
        str = String.Format("classes_id={0} AND series_id={1} AND subjects_id={2} AND ay_id={3}", cls, ser, subj, CurrentAcadYear)
        LoadDatatable(dt, "subject_offers", str, "", "*")
        If dt.Rows.Count > 0 Then
            Dim s As New List(Of String)
            Dim lb, ub As Integer
            lb = 0
            ub = 8
            Select Case term
                Case 1
                    lb = 0
                    ub = 2
                Case 2
                    lb = 3
                    ub = 5
                Case 3
                    lb = 6
                    ub = 8
                ' Any term other than 1 to 3 selects all nine percent columns.
                Case Else
                    lb = 0
                    ub = 8
            End Select
            For j = lb To ub
                ' Each percent is turned into a literal SQL column such as "25 as seq1percent". A
                ' comma decimal from the current culture is changed to a point so it does not
                ' split the select list. A NULL percent is selected as NULL.
                s.Add(If(IsDBNull(dt.Rows(0)(fl(j))), "NULL", dt.Rows(0)(fl(j)).ToString.Replace(",", ".")) + " as " + fl(j))
            Next
            Return Join(s.ToArray, ",")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Compares pn with each installed printer name, ignoring case. Any exception while listing
    ''' printers is swallowed, and the function returns False.
    ''' </summary>
    Public Function PrinterInstalled(ps As PrinterSettings, pn As String) As Boolean
        Try
            For Each printername As String In PrinterSettings.InstalledPrinters
                If printername.ToLower = pn.ToLower Then
                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Scans every paper size the printer reports. If several are A4 the last one becomes the
    ''' default; if none is A4 the default page size is left as it was.
    ''' </summary>
    Public Sub SetA4Paper(PrintDocument1 As PrintDocument)
        Dim index As Integer = 0
        While index <= PrintDocument1.PrinterSettings.PaperSizes.Count - 1
            If PrintDocument1.PrinterSettings.PaperSizes(index).Kind = PaperKind.A4 Then
                PrintDocument1.DefaultPageSettings.PaperSize = PrintDocument1.PrinterSettings.PaperSizes(index)
            End If
            index = index + 1
        End While
    End Sub

    ''' <summary>
    ''' Returns the last address whose family is InterNetwork, which is IPv4, from the local host
    ''' entry. If the host has no IPv4 address it returns an empty string.
    ''' </summary>
    Public Function GetLocalIP() As String
        Dim ret As String = ""
        Dim host As System.Net.IPHostEntry
        host = Dns.GetHostEntry(Dns.GetHostName())
        Dim sb As New StringBuilder()
        For Each ip_addr As IPAddress In host.AddressList
            If ip_addr.AddressFamily.ToString() = "InterNetwork" Then
                ret = ip_addr.ToString()
            End If
            sb.AppendLine(ip_addr.AddressFamily.ToString() & " " & ip_addr.ToString())
        Next
        Return ret
    End Function


    ''' <summary>
    ''' Builds a mark query with one row per registration, result and subject offer. Each term adds
    ''' its average as sa1 to sa3 and seven per-term columns. The class filter applies only when ay
    ''' &gt; 0, series only when class applies, and stream only when series applies. For example,
    ''' results(2, "", 0, 5) filters on year alone. The snum and subj filters apply independently.
    ''' </summary>
    Public Function results(Optional ByVal ay As Integer = 0, Optional ByVal snum As String = "", Optional ByVal cls As Integer = 0, Optional ByVal ser As Integer = 0, Optional ByVal strm As Integer = 0, Optional ByVal subj As Integer = 0) As String
        Dim str As String = ""
        If ay > 0 Then
            str = " AND results.registration_acadyears_id = " & ay
            If cls > 0 Then
                str += " AND class_series_classes_id = " & cls
                If ser > 0 Then
                    str += " AND class_series_series_id = " & ser
                    If strm > 0 Then
                        str += " AND class_series_streams_id = " & strm

                    End If

                End If
            End If
        End If
        If snum <> "" Then
            str += " AND results.registration_students_snum = '" & Replace(Replace(snum, "\", "\\"), "'", "''") & "'"
        End If
        If subj > 0 Then
            str += " AND results.subjects_id = " & subj
        End If
        Dim sb As StringBuilder = New StringBuilder()
        Dim rm As StringBuilder = New StringBuilder()
        ' For each term i, appends columns such as nt1 and abs1 to sb and the term average aliased
        ' sa1 to rm. Both are inserted into the SELECT below.
        For i = 1 To 3
            sb.Append(", nt" & i)
            sb.Append(", abs" & i)
            sb.Append(", adc" & i)
            sb.Append(", warn" & i)
            sb.Append(", suspd" & i)
            sb.Append(", mbexp" & i)
            sb.Append(", ccd" & i)
            rm.Append(", " & TermAvgSQL(i))
            rm.Append(" as sa" & i)
        Next
        ' Filters sit in the ON clause of the inner join with results, which limits rows just as a
        ' WHERE would. Subject_offers is matched against CurrentAcadYear, whatever year is passed
        ' in ay.
        Return "SELECT seq6, seq5, seq4, seq3, seq2, seq1, exam1, exam2, exam3" & rm.ToString & ", subject_offers.coef as coef, sorder, repeater" & _
        ", `seq1name`, `seq1percent`, `seq2name`, `seq2percent`, `ex1name`, `ex1percent`, `seq3name`, `seq3percent`" & _
        ", `seq4name`, `seq4percent`, `ex2name`, `ex2percent`, `seq5name`, `seq5percent`, `seq6name`, `seq6percent`" & _
        ", `ex3name`, `ex3percent`" & _
        ", students_snum, results.subjects_id as subj, results.subjects_id as subjects_id, registration.acadyears_id as ay, registration.class_series_classes_id as cls, registration.class_series_series_id as ser, class_series_streams_id as strm" & _
        ", subject_type_id " & sb.ToString & " FROM registration INNER JOIN results ON (results.registration_acadyears_id=registration.acadyears_id AND results.registration_students_snum=registration.students_snum" & str & ") INNER JOIN subject_offers ON (ay_id= " & CurrentAcadYear & " AND registration.class_series_classes_id=subject_offers.classes_id AND registration.class_series_series_id=subject_offers.series_id AND subject_offers.subjects_id=results.subjects_id)"
    End Function

    ''' <summary>
    ''' Same query shape as results, but subject_offers is matched on the registration's own
    ''' academic year. It also adds saa, the mean of the term averages.
    ''' </summary>
    Public Function results2(Optional ByVal ay As Integer = 0, Optional ByVal snum As String = "", Optional ByVal cls As Integer = 0, Optional ByVal ser As Integer = 0, Optional ByVal strm As Integer = 0, Optional ByVal subj As Integer = 0) As String
        Dim str As String = ""
        If ay > 0 Then
            str = " AND results.registration_acadyears_id = " & ay
            If cls > 0 Then
                str += " AND class_series_classes_id = " & cls
                If ser > 0 Then
                    str += " AND class_series_series_id = " & ser
                    If strm > 0 Then
                        str += " AND class_series_streams_id = " & strm

                    End If

                End If
            End If
        End If
        If snum <> "" Then
            str += " AND results.registration_students_snum = '" & Replace(Replace(snum, "\", "\\"), "'", "''") & "'"
        End If
        If subj > 0 Then
            str += " AND results.subjects_id = " & subj
        End If
        Dim sb As StringBuilder = New StringBuilder()
        Dim rm As StringBuilder = New StringBuilder()
        For i = 1 To 3
            sb.Append(", nt" & i)
            sb.Append(", abs" & i)
            sb.Append(", adc" & i)
            sb.Append(", warn" & i)
            sb.Append(", suspd" & i)
            sb.Append(", mbexp" & i)
            sb.Append(", ccd" & i)
            rm.Append(", " & MarkTermAvgSQL(i))
            rm.Append(" as sa" & i)
        Next

        Dim strTemp As String
        ' Averages only the non-NULL term averages. Example: sa1 = 12, sa2 NULL, sa3 = 15 gives
        ' (12+0+15)/2 = 13.5, rounded to 2 places.
        strTemp = "(COALESCE({0}, 0) + COALESCE({1}, 0) + COALESCE({2}, 0))/(IF({0} IS NULL, 0, 1) + IF({1} IS NULL, 0, 1) + IF({2} IS NULL, 0, 1))"
        rm.Append(", ROUND(" + String.Format(strTemp, MarkTermAvgSQL(1), MarkTermAvgSQL(2), MarkTermAvgSQL(3)) + ", 2) as saa")
        Return "SELECT seq6, seq5, seq4, seq3, seq2, seq1, exam1, exam2, exam3" & rm.ToString & ", subject_offers.coef as coef, sorder, repeater" & _
        ", `seq1name`, `seq1percent`, `seq2name`, `seq2percent`, `ex1name`, `ex1percent`, `seq3name`, `seq3percent`" & _
        ", `seq4name`, `seq4percent`, `ex2name`, `ex2percent`, `seq5name`, `seq5percent`, `seq6name`, `seq6percent`" & _
        ", `ex3name`, `ex3percent`" & _
        ", students_snum, results.subjects_id as subj, results.subjects_id as subjects_id, registration.acadyears_id as ay, registration.class_series_classes_id as cls, registration.class_series_series_id as ser, class_series_streams_id as strm" & _
        ", subject_type_id " & sb.ToString & " FROM registration INNER JOIN results ON (results.registration_acadyears_id=registration.acadyears_id AND results.registration_students_snum=registration.students_snum" & str & ") INNER JOIN subject_offers ON (subject_offers.ay_id=registration.acadyears_id AND registration.class_series_classes_id=subject_offers.classes_id AND registration.class_series_series_id=subject_offers.series_id AND subject_offers.subjects_id=results.subjects_id)"
    End Function

    ''' <summary>
    ''' An alternative term formula where the exam carries e_p percent and the mean of the two
    ''' sequences carries the rest. Example with e_p = 40: seq1 = 10, seq2 = 14, exam1 = 15 gives
    ''' (12*60 + 40*15)/100 = 13.2. A missing exam falls back to the sequence mean, and missing
    ''' sequences fall back to the exam.
    ''' </summary>
    Public Function TermAvgSQLX(ByVal tm As Integer, ByVal e_p As Integer) As String
        Dim strTemp As String
        strTemp = "ROUND(COALESCE((COALESCE((seq1 + seq2)/2, seq1, seq2)*(100 - exp) + exp * exam1)/100, COALESCE((seq1 + seq2)/2, seq1, seq2), exam1), 2)"

        ' The placeholder exp is replaced first, while the template still uses term 1 names. Any
        ' tm other than 2 or 3 keeps the term 1 columns.
        strTemp = Replace(strTemp, "exp", e_p)

        If tm = 2 Then
            ' Seq1 is renamed before seq2; the new names seq3 to seq6 contain neither seq1 nor
            ' seq2, so the second Replace cannot alter the first one's output.
            strTemp = Replace(strTemp, "seq1", "seq3")
            strTemp = Replace(strTemp, "seq2", "seq4")
            strTemp = Replace(strTemp, "exam1", "exam2")
        ElseIf tm = 3 Then
            strTemp = Replace(strTemp, "seq1", "seq5")
            strTemp = Replace(strTemp, "seq2", "seq6")
            strTemp = Replace(strTemp, "exam1", "exam3")
        End If
        Return strTemp
    End Function


    ''' <summary>
    ''' Counts this student's subjects in year ay that are marked countable and whose term tm
    ''' average is at least _pm. A year below 1 means the current academic year, and the count stays
    ''' 0 if the query fails.
    ''' </summary>
    Public Function SubjectsCount(ByVal sid As String, ByVal tm As Integer, Optional ByVal ay As Integer = -1) As Integer
        If ay < 1 Then
            ay = CurrentAcadYear
        End If
        Dim n As Integer = 0
        Using conn As New TalneVel
            Try
                Dim tav As String = TermAvgSQL(tm)
                ' Uses results(ay, sid) as derived table X, which supplies the mark and percent
                ' columns the term expression reads. X is joined to subjects by the subj alias,
                ' and the year and student filters are repeated in the WHERE.
                conn.SQL = "SELECT SUM(if((" & tav & ">=" + CStr(_pm) + ") AND (countable = True) , 1, 0)) AS subjs FROM (" & results(ay, sid) & ") X INNER JOIN subjects ON subjects.id=subj WHERE ay = " & ay & " AND students_snum = '" & Replace(Replace(sid, "\", "\\"), "'", "''") & "';"
                conn.InitializeCommand()
                conn.OpenConnection()
                conn.DataReader = conn.Command.ExecuteReader()
                If conn.DataReader.HasRows Then
                    conn.DataReader.Read()
                    n = conn.DataReader("subjs")

                End If
                conn.DataReader.Close()
                conn.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message)

            End Try
        End Using
        Return n
    End Function

    ''' <summary>
    ''' Adds four view names in the current language and selects the first. Their order matches
    ''' indexes 0 to 3 in ChangeViews.
    ''' </summary>
    Public Sub CreateView(cmb As ComboBox)
        cmb.Items.Clear()
        If lng = "en" Then
            cmb.Items.Add("Large Icons")
            cmb.Items.Add("Small Icons")
            cmb.Items.Add("Tile")
            cmb.Items.Add("List")
        Else
            cmb.Items.Add("Grandes icônes")
            cmb.Items.Add("Petites icônes")
            cmb.Items.Add("Tuiles")
            cmb.Items.Add("Liste")
        End If
        cmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Index 4 maps to Details. Any other index leaves the ListView view unchanged.
    ''' </summary>
    Public Sub ChangeViews(cmb As ComboBox, lv As ListView)
        Select Case cmb.SelectedIndex
            Case 0
                lv.View = Windows.Forms.View.LargeIcon
            Case 1
                lv.View = Windows.Forms.View.SmallIcon
            Case 2
                lv.View = Windows.Forms.View.Tile
            Case 3
                lv.View = Windows.Forms.View.List
            Case 4
                lv.View = Windows.Forms.View.Details
        End Select
    End Sub

    ''' <summary>
    ''' Rebinds cmb to a table of term ids with English and French names, keeping or setting a
    ''' selected value.
    ''' </summary>
    Public Sub LoadTerms(ByVal cmb As ComboBox, Optional ByVal lang As String = "en", Optional selectedValue As Object = 1, Optional lockSession As Boolean = False)
        Dim dt As New DataTable
        Dim cval As Integer
        Try
            Dim locked As Boolean
            If lockSession = True Then
                locked = lockSession
            Else
                locked = AyLock
            End If
            locked = True
            ' Users with RoleID below 3 get all three terms; others get only the row for
            ' CurrentTerm.
            If RoleID < 3 Then locked = False

            Try
                ' The current selection is read before rebinding so a negative selectedValue can
                ' restore it. If it cannot be read, cval stays 0.
                cval = cmb.SelectedValue
            Catch ex As Exception

            End Try
            With dt
                .Columns.Add("id")
                .Columns.Add("t_en")
                .Columns.Add("t_fr")
                If locked Then
                    .Rows.Add(0)
                    .Rows(0)(0) = CurrentTerm
                    ' A CurrentTerm outside 1 to 3 leaves both name columns of the single row
                    ' empty.
                    Select Case CurrentTerm
                        Case 1
                            .Rows(0)(1) = "First Term"
                            .Rows(0)(2) = "Premiere Trimestre"
                        Case 2
                            .Rows(0)(1) = "Second Term"
                            .Rows(0)(2) = "Deuxième Trimestre"
                        Case 3
                            .Rows(0)(1) = "Third Term"
                            .Rows(0)(2) = "Troisième Trimestre"
                    End Select
                Else
                    .Rows.Add(0)
                    .Rows(0)(0) = 1
                    .Rows(0)(1) = "First Term"
                    .Rows(0)(2) = "Premiere Trimestre"

                    .Rows.Add(1)
                    .Rows(1)(0) = 2
                    .Rows(1)(1) = "Second Term"
                    .Rows(1)(2) = "Deuxième Trimestre"

                    .Rows.Add(2)
                    .Rows(2)(0) = 3
                    .Rows(2)(1) = "Third Term"
                    .Rows(2)(2) = "Troisième Trimestre"
                End If
            End With
            ' Clears the old binding, attaches the new table, and then picks the display column
            ' t_en or t_fr from lang.
            cmb.DataSource = Nothing
            cmb.DisplayMember = String.Empty
            cmb.ValueMember = String.Empty
            cmb.DataSource = dt
            cmb.DisplayMember = "t_" & lang
            cmb.ValueMember = "id"
            ' A selectedValue of 0 or more is applied directly; a negative one restores the
            ' previous selection cval.
            If selectedValue > -1 Then
                cmb.SelectedValue = selectedValue
            Else
                cmb.SelectedValue = cval
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Load terms list Error")
        End Try

    End Sub

    ''' <summary>
    ''' Same binding as the unlocked branch of LoadTerms: always all three terms, whatever the role
    ''' or current term.
    ''' </summary>
    Public Sub LoadTerms2(ByVal cmb As ComboBox, Optional ByVal lang As String = "en", Optional selectedValue As Object = 1)
        Dim dt As New DataTable
        Dim cval As Integer
        Try
            cval = cmb.SelectedValue
        Catch ex As Exception

        End Try
        With dt
            .Columns.Add("id")
            .Columns.Add("t_en")
            .Columns.Add("t_fr")

            .Rows.Add(0)
            .Rows(0)(0) = 1
            .Rows(0)(1) = "First Term"
            .Rows(0)(2) = "Premiere Trimestre"

            .Rows.Add(1)
            .Rows(1)(0) = 2
            .Rows(1)(1) = "Second Term"
            .Rows(1)(2) = "Deuxième Trimestre"

            .Rows.Add(2)
            .Rows(2)(0) = 3
            .Rows(2)(1) = "Third Term"
            .Rows(2)(2) = "Troisième Trimestre"

        End With
        cmb.DataSource = Nothing
        cmb.DisplayMember = String.Empty
        cmb.ValueMember = String.Empty
        cmb.DataSource = dt
        cmb.DisplayMember = "t_" & lang
        cmb.ValueMember = "id"
        If selectedValue > -1 Then
            cmb.SelectedValue = selectedValue
        Else
            cmb.SelectedValue = cval
        End If
    End Sub

    ''' <summary>
    ''' Draws str in rec and returns the font used. The font shrinks in 0.1 point steps until the
    ''' wrapped text fits rec's height or the size is 3 or less. Measuring with a height of
    ''' rec.Height*100 lets the whole text wrap, so the measured height covers every line. An empty
    ''' string is drawn at f's own size.
    ''' </summary>
    Public Function FitText(ByVal g As Graphics, ByVal str As String, ByVal f As Font, ByVal br As Brush, ByVal rec As Rectangle, ByVal sf As StringFormat) As Font
        Dim n As Single
        Dim fnt As Font
        n = f.Size
        fnt = New Font(f.Name, n, f.Style)
        If str.Length > 0 Then
            While ((g.MeasureString(str, fnt, New SizeF(rec.Width, rec.Height * 100), sf).Height > rec.Height) And fnt.Size > 3)
                n -= 0.1
                fnt = New Font(f.Name, n, f.Style)
            End While
        End If
        g.DrawString(str, fnt, br, rec, sf)
        Return fnt
    End Function
End Module
