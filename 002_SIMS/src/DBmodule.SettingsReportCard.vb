Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.ComponentModel
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Module DBmodule


    ''' <summary>
    ''' Reads the stored post box text when called with no argument and writes it otherwise; the
    ''' settings row with id 45 holds it. An empty argument always means "read", so this function
    ''' cannot store an empty value. In write mode nothing is assigned to the return value, so it
    ''' returns "".
    ''' </summary>
    Public Function POBox(Optional val As String = "") As String
        Dim qu, rst As String

        POBox = ""
        Dim obj As Integer = 45 'Post Box Address

        ' If no row exists, Dlookup's result converts to "" and that is returned as is.
        If val = "" Then
            POBox = Dlookup("val", "settings", "id=" & obj).ToString
            If POBox = "" Then
                POBox = ""
            End If
        Else
            ' Each single quote is doubled so the value can sit inside the quoted SQL literal
            ' below, for example O'Neil becomes O''Neil.
            val = Replace(val, "'", "''")
            ' An empty lookup result is taken to mean the row does not exist yet, so the value is
            ' inserted rather than updated.
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & val & "', 'Post Box Address');"
                ' If the insert that includes the Description column reports failure, the same row
                ' is retried with only id and val.
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & val & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val='" & val & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the report card template number kept in settings row 46. It falls back to 1 when
    ''' nothing is stored. After a write it returns 0, because rst keeps its initial "0" on that
    ''' path.
    ''' </summary>
    Public Function Report_Template(Optional val As String = "") As Integer
        Dim qu, rst As String

        rst = "0"
        Dim obj As Integer = 46 'Report Card Template

        If val = "" Then
            ' The stored text must convert with CInt at the end of the function, so only numeric
            ' values should be written to this row.
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "1"
            End If
        Else
            val = Replace(val, "'", "''")
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & val & "', 'Report Card Template');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & val & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val='" & val & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
        Report_Template = CInt(rst)
    End Function

    ''' <summary>
    ''' Keeps a two-language head teacher title in row 47 as "english‡other", for example
    ''' "PRINCIPAL‡PROVISEUR". Reading returns the half for the current lng. Writing replaces only
    ''' that half and leaves the other half as it is.
    ''' </summary>
    Public Function HeadTeacher(Optional ByVal val As String = "") As String
        Dim qu, rst As String
        Dim ary(), _ary() As String

        HeadTeacher = ""
        Dim obj As Integer = 47 'Head Teacher name

        If val = "" Then
            HeadTeacher = Dlookup("val", "settings", "id=" & obj).ToString
            If HeadTeacher = "" Then
                HeadTeacher = "PRINCIPAL‡PROVISEUR"
            End If
            ' If the value has no ‡, the whole string is returned in either language. If it has
            ' more than one ‡, only the first two parts are used.
            ary = HeadTeacher.Split("‡")
            If ary.Length > 1 Then
                ' Any lng other than "en" selects the second half.
                If lng = "en" Then
                    HeadTeacher = ary(0)
                Else
                    HeadTeacher = ary(1)
                End If
            End If
        Else
            val = Replace(val, "'", "''").ToString
            rst = ""
            ' A first write has no other half to keep, so the new text is stored in both
            ' languages. For example, "HEAD" becomes "HEAD‡HEAD".
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                rst = val & "‡" & val
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & rst & "', 'Head of Admin Title');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & rst & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                rst = Replace(Dlookup("val", "settings", "id=" & obj).ToString, "'", "''")
                ary = rst.Split("‡")
                ' For example, with stored "PRINCIPAL‡PROVISEUR", lng "fr" and val "DIRECTEUR",
                ' the result is "PRINCIPAL‡DIRECTEUR". With lng "en" and val "HEAD", it is
                ' "HEAD‡PROVISEUR". Any parts after the second are dropped.
                If ary.Length > 1 Then
                    If lng = "en" Then
                        rst = val & "‡" & ary(1)
                    Else
                        rst = ary(0) & "‡" & val
                    End If
                Else
                    ' An older value with no separator is kept as the other language's half. For
                    ' example, stored "BOSS" with lng "en" and val "HEAD" gives "HEAD‡BOSS".
                    rst = If(lng = "en", val & "‡" & rst, rst & "‡" & val)
                End If
                qu = "UPDATE settings SET val='" & rst & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function


    ''' <summary>
    ''' Reads or writes the school name font text in row 48, using the same read-if-empty,
    ''' insert-or-update pattern as POBox. It returns "" when nothing is stored and also after a
    ''' write.
    ''' </summary>
    Public Function SchoolNameFont(Optional val As String = "") As String
        'SCHOOL NAME FONT
        Dim qu, rst As String

        SchoolNameFont = ""
        Dim obj As Integer = 48

        If val = "" Then
            SchoolNameFont = Dlookup("val", "settings", "id=" & obj).ToString
            If SchoolNameFont = "" Then
                SchoolNameFont = ""
            End If
        Else
            val = Replace(val, "'", "''")
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & val & "', 'Report School name Font');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & val & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val='" & val & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Normalises a flag so it can be put into SQL without quotes, as the boolean setters below do.
    ''' Integer text gives its digits, for example " 1 " gives "1". Text that Boolean.TryParse
    ''' accepts gives "True" or "False". Anything else goes through Conv2bool and comes out as
    ''' "True" or "False".
    ''' </summary>
    Private Function SqlBoolValue(val As String) As String
        Dim n As Integer
        Dim b As Boolean
        ' The invariant culture keeps the parsed and printed digits the same on every machine
        ' locale.
        If Integer.TryParse(val.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, n) Then
            Return n.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If Boolean.TryParse(val.Trim(), b) Then
            Return b.ToString()
        End If
        Return If(Conv2bool(val), "True", "False")
    End Function

    ''' <summary>
    ''' Stores in row 49 whether the terminal passed-subjects count is included on report cards.
    ''' When no row exists, reading gives False. The value returned after a write is always False,
    ''' so callers should read again to see the new setting.
    ''' </summary>
    Public Function TerminalSubjectsCount(Optional val As String = "") As Boolean
        Dim qu, rst As String

        TerminalSubjectsCount = False
        Dim obj As Integer = 49

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            TerminalSubjectsCount = Conv2bool(rst)
        Else
            ' This setter does not double quotes because the value is put into SQL without quotes.
            ' SqlBoolValue limits it to digits or the words True and False.
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Include Terminal Passed subjects count on report card');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the flag in row 50 for showing the teacher's name under each subject on the
    ''' report card. It uses the same unquoted-boolean pattern as TerminalSubjectsCount and returns
    ''' False after a write.
    ''' </summary>
    Public Function TeacherUnderSubject(Optional val As String = "") As Boolean
        Dim qu, rst As String

        TeacherUnderSubject = False
        Dim obj As Integer = 50

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            TeacherUnderSubject = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Teacher''s name under his subject on report card');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the report card column ratio text in row 51 as one opaque string. This code
    ''' neither parses nor checks its format.
    ''' </summary>
    Public Function RC_Column_Ratios(Optional val As String = "") As String
        'RC Columns Ratios
        Dim qu, rst As String

        ' Visual Basic names are not case sensitive, so rc_column_ratios here is the function's
        ' own return value.
        rc_column_ratios = ""
        Dim obj As Integer = 51

        If val = "" Then
            rc_column_ratios = Dlookup("val", "settings", "id=" & obj).ToString
            If rc_column_ratios = "" Then
                rc_column_ratios = ""
            End If
        Else
            val = Replace(val, "'", "''")
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & val & "', 'Report Card columns ratio');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & val & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val='" & val & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function


    ''' <summary>
    ''' Reads or writes the flag in row 52 that lets the class master sign report cards. A missing
    ''' row reads as False, and the function returns False after a write.
    ''' </summary>
    Public Function ClassMasterSignature(Optional val As String = "") As Boolean
        Dim qu, rst As String

        ClassMasterSignature = False
        Dim obj As Integer = 52

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            ClassMasterSignature = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Allow Class Master to sign on report card');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Handles the class master title in row 53 the same way HeadTeacher does. The two language
    ''' halves are joined by ‡, the default is "CLASS MASTER‡CLASSE MASTER", and a write changes
    ''' only the half for the current lng.
    ''' </summary>
    Public Function ClassMasterTitle(Optional ByVal val As String = "") As String
        Dim qu, rst As String
        Dim ary(), _ary() As String

        ClassMasterTitle = ""
        Dim obj As Integer = 53 'Class Master Head title

        If val = "" Then
            ClassMasterTitle = Dlookup("val", "settings", "id=" & obj).ToString
            If ClassMasterTitle = "" Then
                ClassMasterTitle = "CLASS MASTER‡CLASSE MASTER"
            End If
            ary = ClassMasterTitle.Split("‡")
            If ary.Length > 1 Then
                If lng = "en" Then
                    ClassMasterTitle = ary(0)
                Else
                    ClassMasterTitle = ary(1)
                End If
            End If
        Else
            val = Replace(val, "'", "''").ToString
            rst = ""
            ' As in HeadTeacher, the first write fills both halves with the same text.
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                rst = val & "‡" & val
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & rst & "', 'Report Card Class Master Title');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & rst & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                rst = Replace(Dlookup("val", "settings", "id=" & obj).ToString, "'", "''")
                ary = rst.Split("‡")
                If ary.Length > 1 Then
                    If lng = "en" Then
                        rst = val & "‡" & ary(1)
                    Else
                        rst = ary(0) & "‡" & val
                    End If
                Else
                    rst = If(lng = "en", val & "‡" & rst, rst & "‡" & val)
                End If
                qu = "UPDATE settings SET val='" & rst & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the flag in row 54 for teachers signing the mastersheet. A missing row reads
    ''' as False.
    ''' </summary>
    Public Function TeacherOnMastersheet(Optional val As String = "") As Boolean
        Dim qu, rst As String

        TeacherOnMastersheet = False
        Dim obj As Integer = 54

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            TeacherOnMastersheet = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Teachers sign mastersheet');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the flag in row 55 for showing all subjects on the mastersheet. It uses the
    ''' same unquoted-boolean pattern and returns False after a write.
    ''' </summary>
    Public Function AllSubjectsOnMastersheet(Optional val As String = "") As Boolean
        Dim qu, rst As String

        AllSubjectsOnMastersheet = False
        Dim obj As Integer = 55

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            AllSubjectsOnMastersheet = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Show all subjects on mastersheet');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the flag in row 56 for showing the fee balance on report cards. A missing
    ''' row reads as False.
    ''' </summary>
    Public Function DisplayFeeBalance(Optional val As String = "") As Boolean
        Dim qu, rst As String

        DisplayFeeBalance = False
        Dim obj As Integer = 56

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            DisplayFeeBalance = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'Display fee balance on report cards');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads or writes the boolean in row 57. Its stored description text is used as is, and a
    ''' missing row reads as False.
    ''' </summary>
    Public Function Multi_Section(Optional val As String = "") As Boolean
        Dim qu, rst As String

        Multi_Section = False
        Dim obj As Integer = 57

        If val = "" Then
            rst = Dlookup("val", "settings", "id=" & obj).ToString
            If rst = "" Then
                rst = "False"
            End If
            Multi_Section = Conv2bool(rst)
        Else
            val = SqlBoolValue(val)
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", " & val & ", 'sexn');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", " & val & ");"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val=" & val & " WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If

    End Function

    ''' <summary>
    ''' Unlike the other two-language settings, this one returns the whole stored string for row 58
    ''' without picking a language half. The default holds five English items joined by † and five
    ''' French items joined by †, with the two lists joined by ‡.
    ''' </summary>
    Public Function TRCDisciplinaryFields(Optional ByVal val As String = "") As String
        Dim qu, rst As String
        Dim ary(), _ary() As String

        TRCDisciplinaryFields = ""
        Dim obj As Integer = 58 'Report Card Disciplinary fields

        If val = "" Then
            TRCDisciplinaryFields = Dlookup("val", "settings", "id=" & obj).ToString
            ' The default is only returned and is never written to the table here, so a reader
            ' sees it until the first write.
            If TRCDisciplinaryFields = "" Then
                TRCDisciplinaryFields = "Number of Absences†Attended Disciplinary Council †Warned†Suspended†Might be Expelled"
                TRCDisciplinaryFields = TRCDisciplinaryFields & "‡Numbre  d'Absences†Assisté à Conseil de Discipline †Averti†Suspendu†Risque d'Exclusion"
            End If

        Else
            ' A write stores val exactly as given and replaces both language lists at once. The
            ' caller therefore has to supply the full ‡ and † layout itself.
            val = Replace(val, "'", "''").ToString
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & val & "', 'Report Card Disciplinary fields');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & val & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                qu = "UPDATE settings SET val='" & val & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function

    ''' <summary>
    ''' Keeps the ranking wording in row 59 as a two-language pair, with the default "out of‡De".
    ''' Reading returns the half for the current lng. It follows the same split, merge and
    ''' first-write rules as HeadTeacher and ClassMasterTitle.
    ''' </summary>
    Public Function RankingStyle(Optional ByVal val As String = "") As String
        Dim qu, rst As String
        Dim ary(), _ary() As String

        RankingStyle = ""
        Dim obj As Integer = 59 'Ranking Style

        If val = "" Then
            RankingStyle = Dlookup("val", "settings", "id=" & obj).ToString
            If RankingStyle = "" Then
                RankingStyle = "out of‡De"
            End If
            ' A value without ‡ is returned unchanged whatever the language is.
            ary = RankingStyle.Split("‡")
            If ary.Length > 1 Then
                If lng = "en" Then
                    RankingStyle = ary(0)
                Else
                    RankingStyle = ary(1)
                End If
            End If
        Else
            val = Replace(val, "'", "''").ToString
            rst = ""
            ' With no row yet, both halves start as the same text. For example, "of" is stored as
            ' "of‡of".
            If Dlookup("val", "settings", "id=" & obj).ToString = "" Then
                rst = val & "‡" & val
                'insert new one
                qu = "INSERT INTO settings (id, val, Description) VALUES (" & obj & ", '" & rst & "', 'Ranking Style');"
                If RunQuery(qu) = False Then
                    'try again w/o the description
                    qu = "INSERT INTO settings (id, val) VALUES (" & obj & ", '" & rst & "');"
                    RunQuery(qu)
                End If
            Else
                'update
                rst = Replace(Dlookup("val", "settings", "id=" & obj).ToString, "'", "''")
                ' For example, with stored "out of‡De", lng "en" and val "over", the result is
                ' "over‡De". Only the first two parts are kept.
                ary = rst.Split("‡")
                If ary.Length > 1 Then
                    If lng = "en" Then
                        rst = val & "‡" & ary(1)
                    Else
                        rst = ary(0) & "‡" & val
                    End If
                Else
                    ' A stored value with no separator becomes the other language's half next to
                    ' the new text.
                    rst = If(lng = "en", val & "‡" & rst, rst & "‡" & val)
                End If
                qu = "UPDATE settings SET val='" & rst & "' WHERE id=" & obj & ";"
                RunQuery(qu)
            End If
        End If
    End Function


End Module
