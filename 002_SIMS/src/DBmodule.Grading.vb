' Validates and stores a licence, maps marks to grades, remarks and points, registers students
' with their fees and subjects, and supplies small text and image helpers. Slx writes the licence
' text as UTF-8 bytes into profile row 1, and CLic decodes those bytes the same way before
' checking them. CLic sets the shared Lim, trial and lstate values, and Register_student later
' reads Lim as a capacity ceiling. Remark, MGrade, MPoints and MGrading all read GTable in row
' order, so they need its rows sorted by descending lower limit "lm".
Imports MySql.Data.MySqlClient
Imports System.Management

Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Text
Imports System.Deployment.Application

Partial Module DBmodule

    ''' <summary>
    ''' Returns True when the stored licence is usable or a first-term trial applies, and False
    ''' otherwise. Each branch sets Lim, trial and lstate for the rest of the program. Any exception
    ''' shows its message and falls back to "Expired" with Lim 200.
    ''' </summary>
    Function CLic(Valu As Byte(), xkn As String) As Boolean
        Dim k As New System.Text.UTF8Encoding()
        Try
            ' A new school has no licence yet (profile.reg NULL): it reads as an empty text.
            Dim se As String = k.GetString(If(Valu, New Byte() {}))
            ' The decrypted text must equal the upper-cased xkn. Anything else goes to the trial
            ' check below.
            If LicCrypt.HardCrypt.Decrypt(se) = UCase(xkn) Then
                ' The decrypted text is split on "|". Field 4 is a final year, field 5 a capacity
                ' and field 6 a module list. With no more than four fields the licence counts as
                ' "Unlimited".
                Dim slist As String() = LicCrypt.HardCrypt.Decrypt(se).Split("|")
                Lim = 0
                trial = False
                If slist.Length > 4 Then
                    Dim yr As String = slist(4)
                    Dim favr As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False)

                    ' The year field is compared with the first four characters of the current
                    ' academic year's name. For example, field "2023" against "2024-2025" gives
                    ' 2023 < 2024, so the licence reads as expired.
                    If xVal(yr) < xVal(Left(favr, 4)) Then
                        Lim = 100
                        trial = False
                        lstate = "Expired"
                        Return False
                    Else
                        ' For field "2024" this gives "Use Till 2024-2025 Academic Year".
                        lstate = "Use Till " & xVal(yr) & "-" & xVal(yr) + 1 & " Academic Year"
                        If slist.Length > 5 Then
                            If xVal(slist(5)) > 0 Then
                                lstate = (lstate + " @") & slist(5) & "capacity"
                                ' A positive capacity becomes Lim, which Register_student
                                ' enforces. Zero or a non-positive value leaves Lim at 0, meaning
                                ' no ceiling.
                                Lim = xVal((slist(5)))
                            Else
                                Lim = 0
                            End If
                        End If
                        If slist.Length > 6 Then
                            Dim ly = slist(6)
                            If ly.Length > 4 Then
                                Dim lst As String = slist(6)
                                ' Field 6 is only processed when longer than four characters. It
                                ' holds entries separated by ":", each shaped "name*value".
                                ' Entries without a "*" are skipped.
                                Dim llst As String() = lst.Split(":")
                                Dim ky As Integer
                                For ky = 0 To llst.Length - 1
                                    Dim ls As String = llst(ky)
                                    Dim lis As String() = ls.Split("*")
                                    If lis.Length > 1 Then
                                        OpenModule(lis(0), lis(1))
                                    End If
                                Next
                            End If

                        End If
                        Return True
                    End If
                Else
                    lstate = "Unlimited"
                    Return True
                End If

            Else
                ' Without a matching licence, a trial is allowed only while fewer than two
                ' academic years exist and the current term is 1.
                If Dcount("acadyears", "", "*", False, True) < 2 And CurrentTerm = 1 Then
                    Lim = 0
                    trial = True
                    lstate = "Trial"
                    Return True
                Else
                    Lim = 200
                    trial = False
                    lstate = "Trial Expired"
                    Return False
                End If


            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Lim = 200
            trial = False
            lstate = "Expired"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores school name xkn and licence text lic in profile row 1. It returns False (Nothing)
    ''' without writing when lic does not decrypt to any text.
    ''' </summary>
    Function Slx(xkn As String, lic As String) As Boolean
        Dim rs As Boolean = False
        Dim k As New System.Text.UTF8Encoding()
        ' The licence is kept as UTF-8 bytes in a binary column, which CLic turns back into text
        ' with the same encoding.
        Dim b As Byte() = k.GetBytes(lic)

        If LicCrypt.HardCrypt.Decrypt(lic) = "" Then
            Return Nothing
        ElseIf Dcount("profile", "", "*", False, True) = 0 Then
            RunQuery("INSERT INTO profile (id) VALUES (1);", False, False)
        End If
        Using lb As New TalneVel
            Try
                lb.SQL = "UPDATE profile SET sch_name=@sname, reg=@reg WHERE id=1;"
                lb.InitializeCommand()
                lb.AddParameter("@sname", MySqlDbType.VarChar, 255, xkn)
                lb.AddParameter("@reg", MySqlDbType.Binary, 2000000, b)
                lb.OpenConnection()
                intRowsAffected = lb.Command.ExecuteNonQuery()
                rs = True
                lb.CloseConnection()
                ' When no row was updated, the thrown exception is caught just below and shown to
                ' the user.
                If intRowsAffected = 0 Then
                    Throw New Exception("Failed to register license.")
                Else
                    rs = True

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Save Lic")
            End Try
        End Using
        Return rs
    End Function
    ''' <summary>
    ''' Returns the remark text for a mark from column "remark_" plus the language, which defaults
    ''' to lng. It returns an empty string when no row's lm is at or below the mark.
    ''' </summary>
    Public Function Remark(ByVal mark As Double, Optional ByVal lang As String = "") As String
        If lang = "" Then lang = lng
        Dim a As Integer
        Dim R As String = ""
        Try
            For a = 0 To GTable.Rows.Count - 1
                ' The first row whose lm is not above the mark wins. With lm rows 16, 14, 10 a
                ' mark of 15 takes the 14 row. This is only correct when rows run from highest lm
                ' to lowest.
                If mark >= GTable.Rows(a)("lm") Then R = GTable.Rows(a)("remark_" & lang).ToString : Exit For
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Error")
        End Try
        Return R
    End Function
    ''' <summary>
    ''' Builds a text description of the grading scale. fields is a comma-separated list taken from
    ''' max, min, grade and points, matched after trimming and lower-casing. With tabulate, it makes
    ''' a header line and one padded line per row. Otherwise it joins each row's values with " = "
    ''' and separates rows with ", ".
    ''' </summary>
    Public Function MGrading(tabulate As Boolean, fields As String) As String

        Dim sb As New System.Text.StringBuilder
        Dim flds As String() = fields.Split(",")
        Dim lsflds As New List(Of String)
        Dim a, b As Integer
        Dim ks As Hashtable
        Dim m As Integer
        Dim lt As String
        Dim mx As String

        For b = 0 To flds.Length - 1
            lsflds.Add(Trim(flds(b).ToLower))
        Next
        If tabulate Then
            For b = 0 To lsflds.Count - 1
                If b = lsflds.Count - 1 Then
                    sb.Append(SentenceCase(lsflds(b)))
                Else
                    sb.Append(SentenceCase(lsflds(b)).PadRight(10))
                End If
            Next
            sb.AppendLine()
        End If
        For m = 0 To GTable.Rows.Count - 1

            lt = GTable.Rows(m)("lm")
            ' The top band's upper bound is fixed at 20. Each later band ends 0.01 below the
            ' previous row's lm. For example, rows with lm 16 then 14 give a max of 15.99 for the
            ' second band.
            mx = "20"
            If m > 0 Then
                mx = GTable.Rows(m - 1)("lm") - 0.01
            End If
            ks = New Hashtable
            ks.Add("max", mx)
            ks.Add("min", lt)
            ks.Add("grade", GTable.Rows(m)("grade"))
            ks.Add("points", GTable.Rows(m)("points").ToString)
            If tabulate Then
                If m > 0 Then sb.AppendLine()
                For b = 0 To lsflds.Count - 1
                    If b = lsflds.Count - 1 Then
                        sb.Append(ks(lsflds(b)))
                    Else
                        ' Every column except the last is padded to 10 characters so the columns
                        ' line up under the header.
                        sb.Append(ks(lsflds(b)).ToString.PadRight(10))
                    End If

                Next
            Else
                If m > 0 Then sb.Append(", ")
                For b = 0 To lsflds.Count - 1
                    If b > 0 Then sb.Append(" = ")
                    sb.Append(ks(lsflds(b)))
                Next
            End If

        Next

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Loads key/value pairs from a table into a Hashtable. GROUP BY on keyField returns each key
    ''' once, so Hashtable.Add does not meet a duplicate key. Table and field names go into the SQL
    ''' text unchanged.
    ''' </summary>
    Public Function getHash(table As String, keyField As String, ValueField As String) As Hashtable
        Dim ta As DataTable
        getHash = New Hashtable
        Dim i As Integer
        ta = getdatatable("SELECT " & keyField & ", " & ValueField & " FROM " & table & " GROUP BY " & keyField, "", True, 0)
        For i = 0 To ta.Rows.Count - 1
            getHash.Add(ta.Rows(i)(0), ta.Rows(i)(1))
        Next

    End Function

    ''' <summary>
    ''' Upper-cases the first character and lower-cases the rest. For example, "POINTS" becomes
    ''' "Points". An empty string returns empty.
    ''' </summary>
    Public Function SentenceCase(str As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer
        For i = 0 To str.Length - 1
            If i = 0 Then
                sb.Append(str(i).ToString.ToUpper)
            Else
                sb.Append(str(i).ToString.ToLower)
            End If
        Next
        Return sb.ToString
    End Function
    Public Function MGrade(ByVal mark As Double) As String
        Dim a As Integer
        Dim R As String = ""

        Try
            For a = 0 To GTable.Rows.Count - 1
                If mark >= GTable.Rows(a)("lm") Then R = GTable.Rows(a)("grade").ToString : Exit For
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Error")
        End Try
        Return R
    End Function

    Public Function MPoints(ByVal mark As Double) As String
        Dim a As Integer
        Dim R As String = ""

        Try
            For a = 0 To GTable.Rows.Count - 1
                If mark >= GTable.Rows(a)("lm") Then R = GTable.Rows(a)("points").ToString : Exit For
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Error")
        End Try
        Return R
    End Function


    ''' <summary>
    ''' Builds an embossed copy by comparing each pixel with the one ne columns right and yep rows
    ''' down. The difference per channel is added to topLum and capped at bottomLum. A flat area
    ''' becomes grey 220, and a difference of 10 gives 230 while 35 or more reaches 255.
    ''' </summary>
    Function emboss(ByVal im As Image) As Image

        Dim y As Integer
        Dim topLum As Integer = 220 '0 to 255
        Dim bottomLum As Integer = 255 '0 to 255
        Dim bm As New Bitmap(im)
        Dim db As New Bitmap(im)

        Dim ne As Integer = 1 'num to emboss
        Dim yep As Integer = 1 'direction of emboss: 0-top right 1-bottom right
        Dim r, g, b As Integer
        Dim cf As Color
        Dim cb As Color

        With db
            ' The loops stop ne short of the right and bottom edges so the neighbour stays inside
            ' the bitmap. This holds only while yep is not larger than ne. The pixels left out
            ' keep their original colours from the copy in bm.
            For y = 0 To .Height - ne - 1
                For x As Integer = 0 To .Width - ne - 1
                    cf = .GetPixel(x, y)
                    cb = .GetPixel(x + ne, y + yep)

                    r = Math.Min((Math.Abs(cf.R - cb.R)) + topLum, bottomLum)
                    g = Math.Min((Math.Abs(cf.G - cb.G)) + topLum, bottomLum)
                    b = Math.Min((Math.Abs(cf.B - cb.B)) + topLum, bottomLum)

                    ' Color.FromArgb with three values yields an opaque colour, so any source
                    ' transparency is dropped.
                    bm.SetPixel(x, y, Color.FromArgb(r, g, b))
                Next
            Next
        End With

        Return bm
    End Function


    ''' <summary>
    ''' Maps each non-empty cs_name to "classes_id-series_id", for example "1-2". If several rows
    ''' share a cs_name, the later row overwrites the earlier one in the dictionary.
    ''' </summary>
    Function getCarteScolaireMaps() As Dictionary(Of String, String)
        Dim sql As String = "SELECT * FROM class_series WHERE LENGTH(cs_name) > 0 GROUP BY classes_id, series_id"
        Dim d As New Dictionary(Of String, String)
        Dim b As DataTable = getdatatable(sql, "", True, 0)
        For i As Integer = 0 To b.Rows.Count - 1
            d(b.Rows(i)("cs_name").ToString) = String.Format("{0}-{1}", b.Rows(i)("classes_id"), b.Rows(i)("series_id"))
        Next
        Return d
    End Function

    ''' <summary>
    ''' Serialises the map as "key@value" entries joined by "|", for example "6A@1-2|6B@1-3", and
    ''' passes the text to CarteScolaireMaps.
    ''' </summary>
    Public Sub SaveCarteScolaireMaps(map As Dictionary(Of String, String))
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        For Each key As String In map.Keys
            If i > 0 Then
                sb.Append("|")
            End If
            sb.Append(String.Format("{0}@{1}", key, map(key)))

            i += 1
        Next
        CarteScolaireMaps(sb.ToString)
    End Sub

    ''' <summary>
    ''' Registers a student for the current academic year in the given class, series and stream. It
    ''' builds fee rows, subject result rows and the registration row, then writes them in one
    ''' transaction. It returns True only after a commit.
    ''' </summary>
    Function Register_student(sid As String, cls As Integer, ser As Integer, strm As Integer) As Boolean
        Dim sdt As String, sdt2 As String, reptr As String
        Dim gen As Integer, aday As Decimal

        Register_student = False
        Dim pp As Integer = Dcount("registration", "acadyears_id=" & CurrentAcadYear, "*", False, True)
        ' Lim 0 means no ceiling. With Lim 100 and 100 students already registered this year, 101
        ' > 100 blocks the registration.
        If Lim > 0 Then
            If pp + 1 > Lim Then
                MsgBox("You cannot complete registration due to your license limitation, Please upgrade", MsgBoxStyle.Critical, "License Limit")
                Return False
            End If
        End If

        ' The fee filters below read fee_setup.gender, so the column is added with default 0
        ' unless DB_Structure.TableExists reports it.
        If Not DB_Structure.TableExists("fee_setup", "gender", "") Then
            DB_Structure.DBSQL("ALTER TABLE fee_setup ADD gender int(2) NOT NULL DEFAULT '0'", "", True)
        End If
        Try
            If sid IsNot Nothing Then sid = MySqlHelper.EscapeString(sid)
            sdt = "INSERT INTO registration (students_snum, acadyears_id, class_series_streams_id, class_series_series_id,class_series_classes_id,repeater, fees) VALUES ('"

            ' The status filter uses 1 for a student with no registration in any year and 2 for
            ' one already registered.
            reptr = 1
            If Dcount("registration", "students_snum='" & sid & "'", "*", False, True) > 0 Then
                reptr = 2
            End If
            gen = Dlookup("gender_id", "students", "snum='" & sid & "'", False)

            Dim dtt As New DataTable

            Dim crit As String = "acadyears_id=" & CurrentAcadYear & " and class_series_classes_id=" & cls & " and class_series_series_id=" & ser & " and class_series_streams_id=" & strm & ""

            ' Selects this class, series and stream's fees that apply to every gender (0) or the
            ' student's gender, and to every status (0) or the student's status.
            LoadDatatable(dtt, "fee_setup, fee_items", crit & " AND (gender = 0 OR gender = " & gen & ") AND (status = 0 OR status = " & reptr & ") AND fee_items_i_id=i_id", "", "acadyears_id, id, fee_items_i_id, fee_items.description, amount, school_acc")
            sdt2 = ""
            Dim i As Integer
            For i = 0 To dtt.Rows.Count - 1
                If i > 0 Then sdt2 = sdt2 & ", "
                sdt2 = sdt2 & "("
                sdt2 = sdt2 & dtt.Rows(i)(0) & ", "
                sdt2 = sdt2 & "'" & sid & "', "
                sdt2 = sdt2 & dtt.Rows(i)(1) & ", "
                sdt2 = sdt2 & dtt.Rows(i)(2) & ", "
                sdt2 = sdt2 & "'" & dtt.Rows(i)(3).ToString.Replace("'", "''") & "', "
                Dim t1 As String = dtt.Rows(i)(4)
                ' Commas are turned into dots so that an amount formatted like "1500,50" enters
                ' the SQL as 1500.50.
                t1 = t1.Replace(",", ".")
                sdt2 = sdt2 & t1 & ", "
                sdt2 = sdt2 & dtt.Rows(i)(5)
                sdt2 = sdt2 & ")"
            Next
            Dim fs_string As String = ""
            If dtt.Rows.Count > 0 Then
                ' INSERT IGNORE skips fee rows that collide with existing keys, so re-registering
                ' does not duplicate fees.
                fs_string = "INSERT IGNORE INTO fees (registration_acadyears_id, registration_students_snum, fee_setup_id, fee_items_i_id, description, amount, fee_items_school_acc) VALUES " & sdt2
            End If

            Dim dt As New DataTable
            ' Only subjects with subject_status_id = 1 get a result row, each carrying its
            ' coefficient with the same comma-to-dot change.
            LoadDatatable(dt, "subject_offers", "ay_id= " & CurrentAcadYear & " AND classes_id=" & cls & " and series_id=" & ser & " AND subject_status_id = 1", "", "subjects_id, coef")
            Dim se As String = ""
            For i = 0 To dt.Rows.Count - 1
                If i > 0 Then se = se & ", "
                se = se & "("
                se = se & dt.Rows(i)(0) & ", "
                se = se & CurrentAcadYear & ", "
                se = se & "'" & sid & "', "
                se = se & cls & ", "
                Dim t As String = dt.Rows(i)(1)
                t = t.Replace(",", ".")
                se = se & t
                se = se & ")"
            Next

            Dim rs As String = ""

            If dt.Rows.Count > 0 Then rs = "INSERT IGNORE INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) VALUES " & se

            ' The total uses the same filters as the fee rows. A sum over no rows comes back as
            ' DBNull and is stored as 0.
            Dim feeSum As Object = DSum("fee_setup", "amount", crit & " AND (gender = 0 OR gender = " & gen & ") AND (status = 0 OR status = " & reptr & ")", False)
            If feeSum Is DBNull.Value Then
                aday = 0
            Else
                aday = feeSum
            End If
            sdt = sdt & sid & "', "
            sdt = sdt & CurrentAcadYear & ", "
            sdt = sdt & strm & ", "
            sdt = sdt & ser & ", "
            sdt = sdt & cls & ", "
            ' The repeater column is True when the student already has a registration in this same
            ' class, in any year.
            sdt = sdt & IIf(Dcount("registration", "students_snum='" & sid & "' AND class_series_classes_id=" & cls, "*", False, True) > 0, "True", "False") & ", "
            sdt = sdt & aday & ")"
            ' A registration that already exists only has its stream, series and class changed.
            ' The repeater flag and fee total already stored stay as they are.
            sdt = sdt & " ON DUPLICATE KEY UPDATE class_series_streams_id=" & strm & ", class_series_series_id=" & ser & ",class_series_classes_id=" & cls
            sdt = sdt & ";"

            Dim bRollback As Boolean = False
            Using lbase As New TalneVel
                Try
                    ' Fees and results are written before the registration row. Any failure rolls
                    ' all three statements back together.
                    lbase.InitializeTransaction()
                    If Not fs_string = "" Then lbase.ExecuteTransaction(fs_string)
                    If Not rs = "" Then lbase.ExecuteTransaction(rs)
                    lbase.ExecuteTransaction(sdt)

                    lbase.CommitTransaction()
                    Register_student = True
                Catch ex As Exception
                    lbase.RollbackTransaction()
                    MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error Registering 2")
                End Try
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "Error Registering")
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when the student's registration for the current year has a fee total above
    ''' zero. A missing row or any error gives False.
    ''' </summary>
    Function hasfees(studID As String) As Boolean
        Dim dt As DataTable
        Try
            If studID IsNot Nothing Then studID = MySqlHelper.EscapeString(studID)
            dt = getdatatable("SELECT fees FROM `registration` WHERE acadyears_id=" & CurrentAcadYear & " AND students_snum='" & studID & "'", "", True, 0)
            If dt.Rows.Count > 0 Then
                If dt.Rows(0)(0) > 0 Then
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Trims the name and upper-cases every letter, so " jean paul " becomes "JEAN PAUL".
    ''' </summary>
    Function CapitalizeNames(nm As String) As String
        Return UCase(Trim(nm))
    End Function
    ''' <summary>
    ''' Turns an exam code into a display name, returning an empty string for an unknown code.
    ''' </summary>
    Public Function Sequencename(ByVal seqval As Integer) As String 'This was adjusted to accommodate the dynamic exams

        Dim seqname As String = ""
        ' With dynamic exams, the name comes from the "exam" table in SDS whose id matches.
        ' Without a match the result is empty.
        If DynamicExams = True Then
            For x As Integer = 0 To SDS.Tables("exam").Rows.Count - 1
                If SDS.Tables("exam").Rows(x)("id") = seqval Then
                    seqname = SDS.Tables("exam").Rows(x)("e_name")
                    Exit For
                End If
            Next
            Return seqname
        End If
        If lng = "en" Then
            ' Codes 1 to 6 name sequences directly. Two-digit codes carry the term in the tens
            ' digit. In each term, units 1 and 2 are that term's sequences and unit 3 is the term
            ' exam; for example, 22 is the fourth sequence and 23 the second term exam.
            Select Case seqval
                Case 1, 11
                    seqname = "First Sequence"
                Case 2, 12
                    seqname = "Second Sequence"
                Case 3, 21
                    seqname = "Third Sequence"
                Case 4, 22
                    seqname = "Fourth Sequence"
                Case 5, 31
                    seqname = "Fifth Sequence"
                Case 6, 32
                    seqname = "Sixth Sequence"
                Case 13
                    seqname = "First Term Exam"
                Case 23
                    seqname = "Second Term Exam"
                Case 33
                    seqname = "Third Term Exam"
            End Select
        Else
            ' Any language other than "en" gets French sequence names. The term exam names stay in
            ' English.
            Select Case seqval
                Case 1, 11
                    seqname = "Premiere Séquence"
                Case 2, 12
                    seqname = "Deuxième Séquence"
                Case 3, 21
                    seqname = "Troisième Séquence"
                Case 4, 22
                    seqname = "Quartrième Séquence"
                Case 5, 31
                    seqname = "Cinqième Séquence"
                Case 6, 32
                    seqname = "Sixième Séquence"
                Case 13
                    seqname = "First Term Exam"
                Case 23
                    seqname = "Second Term Exam"
                Case 33
                    seqname = "Third Term Exam"
            End Select

        End If
        Return seqname
    End Function

End Module
