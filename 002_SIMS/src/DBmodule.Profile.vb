' Loads the school's single profile row into module-wide state at startup, along with the helpers
' that load relies on. Those helpers split stored bilingual strings of the form "en*text|fr*text"
' into the _sc table and the Schoolnames array, and join them back. ReadProfile must finish before
' anything reads SchData, ColData, the images, CurrentAcadYear or CurrentTerm. When it succeeds,
' it then loads the academic year, the license flag, role table fixes and exam percentages, in
' that order. checkCBA builds its SQL from CurrentAcadYear and CurrentTerm and runs it on a
' background thread guarded by cbaCheckRunning. The remaining members are standalone string,
' encoding, colour and edit-distance utilities, plus ReadSection.
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions
Imports QRCoder

Partial Module DBmodule

    ''' <summary>
    ''' Returns False when anything inside the Try throws; the academic-year, license, role and
    ''' exam-percentage setup at the end runs only after a successful read.
    ''' </summary>
    Public Function ReadProfile() As Boolean
        ' The grn column is added before the SELECT below names it; without it the query would
        ' fail on older databases.
        If Not DB_Structure.TableExists("profile", "grn", "") Then
            DB_Structure.DBSQL("ALTER TABLE profile ADD COLUMN grn varchar(100) NULL DEFAULT ''", "", True)
        End If
        Dim success As Boolean = True
        Using O As New TalneVel
            Try
                O.SQL = "SELECT id, sch_name, grn, country, motto, ministry, town, currentyear, currentterm, currentseq, acadyear_lock, db_lock, maxidle_time, logo, reg, principal, psign, tel, email, stamp, flag FROM profile;"
                O.InitializeCommand()
                O.OpenConnection()
                O.DataReader = O.Command.ExecuteReader()

                ' Only the first row is read, so any extra profile rows are ignored.
                If O.DataReader.HasRows Then
                    O.DataReader.Read()
                    SchData(0) = O.DataReader("id").ToString
                    'School Data 
                    Dim ss(3) As String
                    ss(0) = O.DataReader("sch_name").ToString
                    ss(1) = O.DataReader("country").ToString
                    ss(2) = O.DataReader("motto").ToString
                    ss(3) = O.DataReader("ministry").ToString
                    SchlnameStr = O.DataReader("sch_name").ToString
                    LangSeperate(ss, False)
                    SepSchoolnames(O.DataReader("sch_name").ToString)
                    ' lng selects the _sc language column, so SchData(1) to SchData(4) hold the
                    ' name, country, motto and ministry in the current interface language.
                    SchData(1) = _sc.Rows(0)(lng).ToString
                    SchData(2) = _sc.Rows(1)(lng).ToString
                    SchData(3) = _sc.Rows(2)(lng).ToString
                    SchData(4) = _sc.Rows(3)(lng).ToString

                    SchData(5) = O.DataReader("town").ToString
                    SchData(7) = O.DataReader("tel").ToString
                    SchData(8) = O.DataReader("email").ToString
                    SchData(9) = O.DataReader("grn").ToString
                    principal = O.DataReader("principal").ToString
                    ' A NULL lock column reads as False instead of throwing on the DBNull
                    ' conversion.
                    ClientLock = IIf(IsDBNull(O.DataReader("db_lock")), False, O.DataReader("db_lock"))
                    AyLock = IIf(IsDBNull(O.DataReader("acadyear_lock")), False, O.DataReader("acadyear_lock"))
                    CurrentAcadYear = O.DataReader("currentyear").ToString
                    ' Walks the years in academic_year order and stops at the current id, so
                    ' PreviousAcadYear ends as the id just before it. For example, ordered ids 3,
                    ' 5, 8 with current 8 give 5. If the current year is first, PreviousAcadYear
                    ' is not assigned here.
                    Dim Levdt As DataTable = getdatatable("SELECT id FROM acadyears ORDER BY academic_year ASC", "", True, 0)
                    For i = 0 To Levdt.Rows.Count - 1
                        If Levdt.Rows(i)("id") = CurrentAcadYear Then
                            Exit For
                        End If
                        PreviousAcadYear = Levdt.Rows(i)("id")
                    Next
                    AutoSave = AutoSaveMarks("")
                    DynamicExams = DynamicSequence("")
                    sec_school = Secondary_School("")
                    exm = EnterExam("")
                    Default_bank = DefaultBank("")
                    ' CLng throws on an empty or NULL term, which lands in the Catch and makes the
                    ' method return False.
                    CurrentTerm = CLng(O.DataReader("currentterm").ToString)
                    CurrentSeq = CLng(O.DataReader("currentseq").ToString)
                    _displaySectionName = Display_Section_Name("")
                    ' The stored value is scaled by 1000, so 300 becomes 300000; NULL gives 0.
                    MaxidleTime = IIf(IsDBNull(O.DataReader("maxidle_time")), 0, O.DataReader("maxidle_time")) * 1000
                    Pics_in_schoolDB = Save_Pics_in_schoolDB("")
                    ' TryCast yields Nothing for a NULL or non-binary column, which selects the
                    ' default branch.
                    Dim Bytes As Byte() = TryCast(O.DataReader("logo"), Byte())

                    If Bytes IsNot Nothing Then
                        Using stream As New MemoryStream(Bytes)
                            ' Each image is copied into a new Bitmap so it stays usable after the
                            ' stream is disposed. The bytes are decoded a second time for the
                            ' watermarked background copy.
                            logo = New Bitmap(Bitmap.FromStream(stream))
                            back_logo = WashPicture(Bitmap.FromStream(stream), watermark_intensity(""))
                        End Using
                    Else
                        ' Blank 300x300 images keep the later ImageToBase64 calls working when no
                        ' logo is stored.
                        logo = New Bitmap(300, 300)
                        back_logo = New Bitmap(300, 300)
                    End If
                    Bytes = TryCast(O.DataReader("reg"), Byte())
                    If Bytes IsNot Nothing Then RegB = Bytes
                    ' _pm changes only when settings row 1 has a non-empty val.
                    Dim pmx As String = Dlookup("val", "settings", "id=1", False)
                    If pmx <> "" Then _pm = xVal(pmx)
                    Bytes = TryCast(O.DataReader("psign"), Byte())
                    If Bytes IsNot Nothing Then
                        Using stream As New MemoryStream(Bytes)
                            psign = New Bitmap(Bitmap.FromStream(stream))
                        End Using
                    Else
                        psign = New Bitmap(300, 300)
                    End If

                    ' The bundled stamp.png from imPath is used both when the column is NULL and
                    ' when its bytes fail to decode; the flag below follows the same rule.
                    Try
                        Bytes = TryCast(O.DataReader("stamp"), Byte())
                        If Bytes IsNot Nothing Then
                            Using stream As New MemoryStream(Bytes)
                                stamp = New Bitmap(Bitmap.FromStream(stream))
                            End Using
                        Else
                            stamp = Bitmap.FromFile(IO.Path.Combine(imPath, "stamp.png"))
                        End If
                    Catch ex As Exception
                        stamp = Bitmap.FromFile(IO.Path.Combine(imPath, "stamp.png"))
                    End Try

                    Try
                        Bytes = TryCast(O.DataReader("flag"), Byte())
                        If Bytes IsNot Nothing Then
                            Using stream As New MemoryStream(Bytes)
                                nat_flag = New Bitmap(Bitmap.FromStream(stream))
                            End Using
                        Else
                            nat_flag = Bitmap.FromFile(IO.Path.Combine(imPath, "flag.png"))
                        End If
                    Catch ex As Exception
                        nat_flag = Bitmap.FromFile(IO.Path.Combine(imPath, "flag.png"))
                    End Try
                End If
                ' Schoolnames, filled by SepSchoolnames, holds 0 long English, 1 long French, 2
                ' short English, 3 short French.
                ColData.Rows(0)("schoolname_en") = Schoolnames(2)
                ColData.Rows(0)("schoolname_fr") = Schoolnames(3)
                ColData.Rows(0)("longschoolname_en") = Schoolnames(0)
                ColData.Rows(0)("longschoolname_fr") = Schoolnames(1)

                ColData.Rows(0)("school_reg_num") = O.DataReader("grn").ToString
                ColData.Rows(0)("AcademicYear") = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)
                ColData.Rows(0)("country_fr") = _sc.Rows(1)("fr").ToString
                ColData.Rows(0)("country_en") = _sc.Rows(1)("en").ToString
                ColData.Rows(0)("motto_fr") = _sc.Rows(2)("fr").ToString
                ColData.Rows(0)("motto_en") = _sc.Rows(2)("en").ToString
                ColData.Rows(0)("ministry_fr") = _sc.Rows(3)("fr").ToString
                ColData.Rows(0)("ministry_en") = _sc.Rows(3)("en").ToString
                ColData.Rows(0)("town") = O.DataReader("town").ToString
                ColData.Rows(0)("email") = O.DataReader("email").ToString
                ColData.Rows(0)("tel") = O.DataReader("tel").ToString
                ColData.Rows(0)("principal") = O.DataReader("principal").ToString
                ' Copies are passed to ImageToBase64, so the module-level bitmaps are not handed
                ' over directly.
                ColData.Rows(0)("logo") = ImageToBase64(New Bitmap(logo), Imaging.ImageFormat.Png)
                ColData.Rows(0)("principal_sign") = ImageToBase64(New Bitmap(psign), Imaging.ImageFormat.Png)
                ColData.Rows(0)("stamp") = ImageToBase64(New Bitmap(stamp), Imaging.ImageFormat.Png)
                ColData.Rows(0)("nat_flag") = ImageToBase64(New Bitmap(nat_flag), Imaging.ImageFormat.Png)
                'separate delegations
                Dim RTA As String = RDelegation("")
                Dim DTA As String = DDelegation("")
                ' Each delegation is stored as English then French, separated by "‡". "North‡Nord"
                ' gives en North and fr Nord; a value without the separator leaves both columns as
                ' they were.
                Dim ss0() As String = RTA.Split("‡"c)
                If ss0.Length > 1 Then
                    ColData.Rows(0)("RegionalDelegation_en") = ss0(0)
                    ColData.Rows(0)("RegionalDelegation_fr") = ss0(1)
                End If

                Dim ss1() As String = DTA.Split("‡"c)
                If ss1.Length > 1 Then
                    ColData.Rows(0)("DivisionalDelegation_en") = ss1(0)
                    ColData.Rows(0)("DivisionalDelegation_fr") = ss1(1)
                End If
                'get serverData
                Dim srvVersion As String = ServerVersion("")
                ' The version is compared as text, and Upgrade runs when none is recorded or it
                ' sorts before 1.5.7.
                If srvVersion = "" Or srvVersion < "1.5.7" Then
                    Upgrade()
                End If

                ' The reader is closed before the setup below, which issues its own queries.
                O.DataReader.Close()
                O.CloseConnection()
            Catch ex As Exception
                success = False
                ' Connection failures return False without a dialog; other errors are shown, then
                ' also return False.
                If Not ex.Message.StartsWith("Unable to connect to any of the specified") Then MessageBox.Show(ex.Message, "read profile error")
            End Try
        End Using
        If success Then

            ' ReadAcadYear depends on CurrentAcadYear, which was set in the read above.
            ReadAcadYear(CurrentAcadYear)
            ' plim is -1 when CLic accepts the stored registration bytes for the school name, and
            ' 0 otherwise.
            If CLic(RegB, SchlnameStr) Then
                plim = -1
            Else
                plim = 0
            End If
            ' With fewer than 5 roles, ids 2 and 69 move to 5 and 4, and staff rows follow them.
            ' This must happen before the INSERT, which reuses id 2; done the other way round, the
            ' new rows would collide with the old role 2.
            If Dcount("roles", "", "*", False, True) < 5 Then
                RunQuery("UPDATE roles SET id = 5 where id=2", False, False)
                RunQuery("UPDATE staff SET roles_id = 5 where roles_id=2", False, False)
                RunQuery("UPDATE roles SET id = 4 where id=69", False, False)
                RunQuery("UPDATE staff SET roles_id = 4 where roles_id=69", False, False)

                RunQuery("UPDATE roles SET description_en = 'Super Administrator', description_fr = 'Super Admin' where id=1", False, False)
                RunQuery("INSERT INTO roles (id, description_en, description_fr) VALUES (2, 'Administrator', 'Administrateur'), (3, 'Assistant Administrator', 'Administrateur Ajoint')", False, False)
            End If
            ' exam_p follows the current term; a term outside 1 to 3 leaves it unchanged, while
            ' all three percentages are always loaded into exam_percentages.
            Select Case CurrentTerm
                Case 1
                    exam_p = ExamPercent1("")
                Case 2
                    exam_p = ExamPercent2("")
                Case 3
                    exam_p = ExamPercent3("")
            End Select
            exam_percentages(0) = ExamPercent1("")
            exam_percentages(1) = ExamPercent2("")
            exam_percentages(2) = ExamPercent3("")
        End If
        Return success
    End Function
    ''' <summary>
    ''' Imports the bundled upgrade script into the configured MySQL database. ServerVersion is
    ''' passed 1.5.7 whether or not the import throws, and ReadProfile calls Upgrade only when the
    ''' recorded version is empty or sorts below that value.
    ''' </summary>
    Private Sub Upgrade()
        Try
            Dim base As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";"
            Dim filepath As String = Application.StartupPath & "\db upgrade\exp.sim"
            Dim SIMBU As New MySqlBackup(base)
            SIMBU.Import(filepath)
            ServerVersion("1.5.7")
        Catch ex As Exception
            ServerVersion("1.5.7")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds _sc with one row per input string, splitting each on "|" into tagged parts of the
    ''' form tag*text. _sc must already have "en" and "fr" columns. A part tagged "fr" fills fr, and
    ''' any other tag fills en. A part without "*" and longer than two characters counts as untagged
    ''' English text. For example, "en*Motto|fr*Devise" gives en Motto, fr Devise.
    ''' </summary>
    Public Sub LangSeperate(strs As String(), Optional schname As Boolean = False)
        _sc.Rows.Clear()
        Dim z(1) As String
        Try

            For i As Integer = 0 To strs.Length - 1
                _sc.Rows.Add()
                Dim SS1 As String() = strs(i).ToString.Split("|"c)
                For j As Integer = 0 To SS1.Length - 1
                    ' With no "*", z(1) is cleared so text from an earlier part cannot leak into
                    ' this one.
                    If SS1(j).Split("*"c).Length = 1 Then
                        z(0) = SS1(j).Split("*"c)(0)
                        z(1) = ""
                    Else
                        z = SS1(j).Split("*"c)
                    End If

                    ' A "fr" tag is always two characters long, so the French text is always taken
                    ' from z(1).
                    If z(0) = "fr" Then
                        If z(0).Length > 2 Then
                            _sc.Rows(i)("fr") = z(0).ToString
                        Else
                            _sc.Rows(i)("fr") = z(1).ToString
                        End If
                    Else
                        If z(0).Length > 2 Then
                            _sc.Rows(i)("en") = z(0).ToString
                        Else
                            _sc.Rows(i)("en") = z(1).ToString
                        End If
                    End If
                Next

                ' A missing language copies the other one, so plain "Motto" ends with Motto in
                ' both columns.
                If _sc.Rows(i)("en").ToString = "" Then
                    _sc.Rows(i)("en") = _sc.Rows(i)("fr").ToString
                End If
                If _sc.Rows(i)("fr").ToString = "" Then
                    _sc.Rows(i)("fr") = _sc.Rows(i)("en").ToString
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Language Sep. Error")
        End Try
    End Sub
    ''' <summary>
    ''' Only the first four "|" segments count: the first two give the long English and French
    ''' names, the next two the short ones, each matched by its en or fr tag.
    ''' </summary>
    Public Sub SepSchoolnames(strn As String)
        Dim SS As String() = strn.Split("|"c)
        Dim s2 As String()

        For i = 0 To SS.Length - 1
            If i < 4 Then
                If i < 2 Then
                    s2 = SS(i).Split("*"c)
                    If s2(0) = "en" Then Schoolnames(0) = s2(1)
                    If s2(0) = "fr" Then Schoolnames(1) = s2(1)
                Else
                    s2 = SS(i).Split("*"c)
                    If s2(0) = "en" Then Schoolnames(2) = s2(1)
                    If s2(0) = "fr" Then Schoolnames(3) = s2(1)
                End If
            End If
        Next
        ' With fewer than four segments, the short names fall back to the long ones.
        If SS.Length < 4 Then
            Schoolnames(2) = Schoolnames(0)
            Schoolnames(3) = Schoolnames(1)
        End If
    End Sub
    ''' <summary>
    ''' Builds a tagged string with str in the current language and the other language taken from
    ''' _sc row ind. For example, lng fr, str "Devise" and an en value of "Motto" give
    ''' "fr*Devise|en*Motto". When _sc is empty, str fills both languages.
    ''' </summary>
    Public Function LangJoin(ind As Integer, str As String) As String
        ' The result is written as a parameter value, so apostrophes stay as typed.
        Dim opp As String = "en"
        Dim strRse As String = ""
        If lng = "en" Then
            opp = "fr"
        End If
        If _sc.Rows.Count > 0 Then
            strRse = (lng & "*" & str & "|" & opp & "*") & _sc.Rows(ind).Item(opp)
        Else
            strRse = lng & "*" & str & "|" & opp & "*" & str
        End If
        Return strRse
    End Function

    ''' <summary>
    ''' Doubles each apostrophe for use inside a SQL string literal, so l'école becomes l''école.
    ''' </summary>
    Public Function Apos(str As String) As String
        Return str.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Edit distance: the minimum number of single-character inserts, deletes and substitutions
    ''' needed to turn s1 into s2. For example, "cat" to "cut" gives 1 and "cat" to "cats" gives 1;
    ''' an empty string gives the other string's length.
    ''' </summary>
    Public Function LevenshteinDistance(s1 As String, s2 As String) As Integer
        Dim m, n, a, b, c As Integer
        m = s1.Length
        n = s2.Length
        Dim d(m, n) As Integer
        For i = 0 To m
            d(i, 0) = i
        Next
        For j = 0 To n
            d(0, j) = j
        Next
        ' Here j runs over s1 (the first index of d) and i over s2, matching d(m, n).
        For j = 1 To m
            For i = 1 To n
                c = IIf(s1(j - 1) = s2(i - 1), 0, 1)
                a = d(j - 1, i) + 1
                b = d(j, i - 1) + 1
                ' Each cell takes the cheapest of a deletion, an insertion, or a match or
                ' substitution from the diagonal.
                d(j, i) = Math.Min(Math.Min(a, b), d(j - 1, i - 1) + c)
            Next
        Next
        Return d(m, n)
    End Function

    ''' <summary>
    ''' Keeps ASCII letters and digits, turns spaces into "+" and writes everything else as "%" plus
    ''' unpadded hex. "a b!" gives "a+b%21".
    ''' </summary>
    Public Function URLEncode2(Txt As String) As String
        Dim CharCode As Integer, I As Integer
        Dim result As String = ""
        For I = 0 To Txt.Length - 1
            CharCode = Asc(Txt(I))
            Select Case CharCode
                Case 48 To 57, 65 To 90, 97 To 122
                    result &= Txt(I)
                Case 32
                    result &= "+"
                Case Else
                    ' Hex is not padded, so a code below 16 gives a single digit: a line feed (10)
                    ' becomes "%A".
                    result &= "%" & Hex(CharCode)
            End Select
        Next
        Return result
    End Function

    ''' <summary>
    ''' Unlike URLEncode2, a space becomes "%20", and codes are padded to at least two digits. Each
    ''' Char is encoded by its UTF-16 value, so "é" (233) gives "%E9", and characters above 255
    ''' produce three or four digits.
    ''' </summary>
    Public Function URLEncode(data As String) As String

        Dim builder = New StringBuilder(data.Length)

        For Each symbol As Char In data

            If ("a"c <= symbol AndAlso symbol <= "z"c) OrElse ("A"c <= symbol AndAlso symbol <= "Z"c) OrElse ("0"c <= symbol AndAlso symbol <= "9"c) Then
                builder.Append(symbol)
            Else
                builder.Append("%"c)
                ' PadLeft turns a single hex digit such as "A" into "0A".
                builder.Append(DecimalToHexadecimal(Convert.ToInt32(symbol)).PadLeft(2, "0"c))
            End If
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Converts a non-negative integer to uppercase hex by repeated division by 16, inserting each
    ''' remainder at the front. For 233, the remainder 9 comes first, then 14 gives E, so the result
    ''' is "E9". Zero or negative input returns "0".
    ''' </summary>
    Private Function DecimalToHexadecimal(dec As Integer) As String
        If dec < 1 Then
            Return "0"
        End If

        Dim hex As Integer = dec
        Dim hexval As String = String.Empty

        While (dec > 0)
            hex = dec Mod 16

            If hex < 10 Then
                hexval = hexval.Insert(0, Convert.ToChar(hex + 48).ToString())
            Else
                hexval = hexval.Insert(0, Convert.ToChar(hex + 65 - 10).ToString())
            End If

            dec = dec \ 16
        End While
        Return hexval
    End Function

    ''' <summary>
    ''' Produces #RRGGBBAA with alpha last, so opaque red gives "#FF0000FF".
    ''' </summary>
    Public Function HTML_COLOR(c As Color) As String
        Dim colorstring As New StringBuilder()

        colorstring.Append("#")
        colorstring.Append(Hex(c.R).PadLeft(2, "0"c))
        colorstring.Append(Hex(c.G).PadLeft(2, "0"c))
        colorstring.Append(Hex(c.B).PadLeft(2, "0"c))
        colorstring.Append(Hex(c.A).PadLeft(2, "0"c))

        Return colorstring.ToString()
    End Function

    ''' <summary>
    ''' cls holds class, series and stream ids at indexes 0, 1 and 2. A value of 0 or less drops
    ''' that filter, and the list needs at least three items. While cbaCheckRunning is set by an
    ''' earlier run, the call does nothing.
    ''' </summary>
    Public Sub checkCBA(cls As List(Of Integer))
        If cbaCheckRunning Then
            Return
        End If
        Dim sb As New StringBuilder
        ' Remove orphaned result_competency
        sb.AppendLine("DELETE rc ")
        sb.AppendLine(" FROM result_competency rc")
        sb.AppendLine(" INNER JOIN registration r ")
        sb.AppendLine("   ON rc.c_snum = r.students_snum ")
        sb.AppendLine("  AND rc.c_ay = r.acadyears_id")
        sb.AppendLine(" LEFT JOIN competency c ")
        sb.AppendLine("   ON rc.c_ay = c.ay")
        sb.AppendLine("  AND r.class_series_classes_id = c.cls")
        sb.AppendLine("  AND r.class_series_series_id = c.ser")
        sb.AppendLine("  AND rc.c_subj = c.subj")
        sb.AppendLine("  AND rc.c_term = c.term")
        sb.AppendLine("  AND rc.c_order = c.corder")
        sb.AppendLine(" WHERE c.ay IS NULL")
        If cls(0) > 0 Then
            sb.AppendLine("      AND r.class_series_classes_id = " & cls(0))
        End If
        If cls(1) > 0 Then
            sb.AppendLine("      AND r.class_series_series_id = " & cls(1))
        End If
        If cls(2) > 0 Then
            sb.AppendLine("      AND r.class_series_streams_id = " & cls(2))
        End If
        ' Both statements are limited to the current academic year and term.
        sb.AppendLine("  AND rc.c_ay = " & CurrentAcadYear)
        sb.AppendLine("  AND rc.c_term = " & CurrentTerm & ";")

        ' Update average marks for subjects with competency
        sb.AppendLine("UPDATE results r")
        sb.AppendLine("JOIN registration reg ON r.registration_students_snum = reg.students_snum")
        sb.AppendLine("                    AND r.registration_acadyears_id = reg.acadyears_id")
        sb.AppendLine("JOIN (")
        sb.AppendLine("    SELECT ")
        sb.AppendLine("        rc.c_ay, ")
        sb.AppendLine("        rc.c_snum, ")
        sb.AppendLine("        rc.c_subj,")
        ' The divisor adds a weight only where a mark exists, so a missing mark neither counts nor
        ' pulls the average down. For example, weights 2, 1, 1 with marks 12, 15 and NULL give (24
        ' + 15) / 3 = 13.00. If every mark is NULL the divisor is 0, MySQL returns NULL, and the
        ' <> test below then leaves a stored mark untouched.
        sb.AppendLine("        ROUND(SUM(rc.c_weight * rc.c_mk) / SUM(IF(rc.c_mk IS NULL, 0, rc.c_weight)), 2) AS weighted_avg")
        sb.AppendLine("    FROM result_competency rc")
        sb.AppendLine("    JOIN registration sub_reg ON rc.c_snum = sub_reg.students_snum")
        sb.AppendLine("                             AND rc.c_ay = sub_reg.acadyears_id")
        sb.AppendLine("    WHERE rc.c_ay = " & CurrentAcadYear)
        sb.AppendLine("      AND rc.c_term = " & CurrentTerm)
        sb.AppendLine("      AND rc.c_weight > 0")
        If cls(0) > 0 Then
            sb.AppendLine("      AND sub_reg.class_series_classes_id = " & cls(0))
        End If
        If cls(1) > 0 Then
            sb.AppendLine("      AND sub_reg.class_series_series_id = " & cls(1))
        End If
        If cls(2) > 0 Then
            sb.AppendLine("      AND sub_reg.class_series_streams_id = " & cls(2))
        End If
        sb.AppendLine("    GROUP BY rc.c_ay, rc.c_snum, rc.c_subj")
        sb.AppendLine(") sub ON r.registration_acadyears_id = sub.c_ay")
        sb.AppendLine("     AND r.registration_students_snum = sub.c_snum")
        sb.AppendLine("     AND r.subjects_id = sub.c_subj")
        ' The target column is chosen by term, so term 2 writes exam2.
        sb.AppendLine("SET r.exam" & CurrentTerm & " = sub.weighted_avg")

        ' Only rows whose stored mark is missing or differs from the computed average are written.
        sb.AppendLine("WHERE r.registration_acadyears_id = " & CurrentAcadYear & " AND (r.exam" & CurrentTerm & " IS NULL OR r.exam" & CurrentTerm & " <> sub.weighted_avg)")
        If cls(0) > 0 Then
            sb.AppendLine("      AND reg.class_series_classes_id = " & cls(0))
        End If
        If cls(1) > 0 Then
            sb.AppendLine("      AND reg.class_series_series_id = " & cls(1))
        End If
        If cls(2) > 0 Then
            sb.AppendLine("      AND reg.class_series_streams_id = " & cls(2))
        End If
        sb.Append(";")

        Dim bck As String = sb.ToString
        ' The statements run on a background thread, so the caller returns at once. IsBackground
        ' keeps the thread from holding the process open at exit.
        Dim thr As New Threading.Thread(AddressOf RunCheckCBA)
        thr.IsBackground = True
        thr.Start(bck)
    End Sub
    Public Sub RunCheckCBA(sqlObj As Object)
        Dim sql As String = Convert.ToString(sqlObj)
        ' The flag stays set while the SQL runs, which makes later checkCBA calls return early.
        cbaCheckRunning = True
        Try
            DB_Structure.DBSQL(sql, "", True)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Error checking CBA consistency")
        End Try
        ' The Catch does not rethrow, so the flag is cleared even after a failure.
        cbaCheckRunning = False
    End Sub
    ''' <summary>
    ''' Loads the technical flag, identifier and specialities of section secn into module state;
    ''' errors are shown and the values stay as they were.
    ''' </summary>
    Public Sub ReadSection(secn As Integer)
        Using O As New TalneVel
            Try
                O.SQL = "SELECT * FROM sections where id = " & secn & ";"
                O.InitializeCommand()
                O.OpenConnection()
                O.DataReader = O.Command.ExecuteReader()

                ' If no section matches, tech, ident (section_name) and special keep their previous values.
                If O.DataReader.HasRows Then
                    O.DataReader.Read()
                    tech = O.DataReader("technical")
                    ' section_name is kept equal to ident.
                    ident = O.DataReader("identifier").ToString : section_name = ident
                    special = O.DataReader("specialities").ToString
                End If
                O.DataReader.Close()
                O.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read Section Details error")
            End Try
        End Using
    End Sub

End Module
