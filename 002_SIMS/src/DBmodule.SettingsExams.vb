' Reads and writes per-school options for exams, report cards, payments and display. Most options
' are rows of the settings table keyed by a fixed numeric id, and one function reads a per-subject
' exam weight from subject_offers for CurrentAcadYear. Each settings accessor is both getter and
' setter. An empty argument reads the row through Dlookup and substitutes a default when nothing
' is stored. Any other argument writes the row through RunQuery, inserting when the lookup comes
' back empty and updating otherwise; most writers pass the value through SettingsValueLiteral
' first. Because the empty string selects read mode, none of these accessors can store an empty
' value.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports MySqlBackup

Partial Module DBmodule




#Region "EXAMS"


    ''' <summary>
    ''' Returns the weight stored for one exam of one subject offering, identified by class, series,
    ''' subject and CurrentAcadYear. It returns 0 when no row matches or when the query fails.
    ''' </summary>
    Public Function ExamPercent(ByVal cls As Integer, ByVal ser As Integer, ByVal subj As Integer, ByVal ex As String) As Integer
        ' The column name is ex followed by "percent", so ex "ca" reads column `capercent`. Any
        ' backtick inside ex is doubled so that it stays part of the quoted identifier instead of
        ' closing it.
        Dim strSQL As String = ("SELECT `" & ex.Replace("`", "``") & "percent` as exp FROM subject_offers WHERE ay_id= " & CurrentAcadYear & " AND classes_id=" & cls & " AND series_id=" & ser & " AND subjects_id=" & subj)
        Dim ans As Integer = 0
        ' The Using block disposes lnb on every path. This matters because the explicit reader and
        ' connection Close calls below are skipped when an exception jumps to the Catch.
        Using lnb As New TalneVel
            Try
                lnb.SQL = strSQL
                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader

                ' Only the first row is read, so further matching rows are ignored; with no row,
                ' ans keeps its starting value of 0.
                If lnb.DataReader.HasRows Then
                    lnb.DataReader.Read()
                    ' The reader value is converted implicitly to Integer, so a fractional weight
                    ' is rounded to the nearest even integer: 12.5 gives 12 and 13.5 gives 14. A
                    ' NULL in the column makes the conversion throw, which lands in the Catch.
                    ans = lnb.DataReader("exp")
                End If


                lnb.DataReader.Close()
                lnb.CloseConnection()
            Catch ex1 As Exception
                ' Errors are shown in a message box rather than rethrown, so the caller receives
                ' ans as it stood and cannot tell a failed query from a zero weight.
                MessageBox.Show(ex1.Message, "Error reading exam Coefficient")
            End Try
        End Using

        Return ans
    End Function

    ''' <summary>
    ''' Turns a setting value into an SQL literal. Numbers go in unquoted, "true" or "false" in any
    ''' letter case become TRUE or FALSE, and anything else is escaped and wrapped in single quotes.
    ''' For example, "12.5" stays 12.5, "False" becomes FALSE and "Arial, 10pt" becomes 'Arial,
    ''' 10pt'.
    ''' </summary>
    Private Function SettingsValueLiteral(ByVal val As String) As String
        Dim n As Decimal
        ' NumberStyles.Float accepts a sign, a decimal point, an exponent and surrounding white
        ' space, so "1e3" or " -2.5 " pass and are returned exactly as given. The invariant
        ' culture makes a comma decimal such as "2,5" fail here, so it falls through and is
        ' quoted.
        If Decimal.TryParse(val, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, n) Then
            Return val
        End If
        Dim b As Boolean
        ' Boolean.TryParse ignores letter case and surrounding white space, so " TRUE " also
        ' becomes TRUE.
        If Boolean.TryParse(val, b) Then
            Return If(b, "TRUE", "FALSE")
        End If
        ' Escaping is done before the quotes are added, so a quote inside the value cannot end the
        ' literal early.
        Return "'" & MySqlHelper.EscapeString(val) & "'"
    End Function

    ''' <summary>
    ''' Setting id 29. Read mode returns the stored value as an Integer, or 0 when nothing is
    ''' stored. Write mode saves val and returns 0, never the saved value.
    ''' </summary>
    Public Function ExamPercent1(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 29

        Dim ans As Integer = 0

        ' Empty means read, so ExamPercent1("") reports the setting instead of clearing it.
        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            ' v1 is a String, so assigning 0 stores "0". The Return then converts the string
            ' implicitly: stored "15" gives 15, while text that is not a number, such as "abc",
            ' throws.
            If v1 = "" Then v1 = 0
            Return v1
        Else
            ' The row counts as missing when the string form of its val is empty. A row with an
            ' empty val therefore takes the insert branch just like an absent row.
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Exam percent 1');"
                ' When RunQuery returns False for the insert with Description, the same id and
                ' value are tried again without that column. This way a settings table lacking
                ' Description still receives the value; any other failure passes silently.
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        ' ans is never assigned in write mode, so callers always get 0 here.
        Return ans

    End Function

    ''' <summary>
    ''' Same read and write scheme as ExamPercent1, for setting id 30 with description 'Exam percent
    ''' 2'. An unset value reads as 0.
    ''' </summary>
    Public Function ExamPercent2(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 30

        Dim ans As Integer = 0

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then v1 = 0
            Return v1
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Exam percent 2');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function


    ''' <summary>
    ''' Same scheme for setting id 31 with description 'Exam percent 3'. An unset value reads as 0
    ''' and write mode returns 0.
    ''' </summary>
    Public Function ExamPercent3(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 31

        Dim ans As Integer = 0

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then v1 = 0
            Return v1
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Exam percent 3');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 32, read as a Boolean. An unset value becomes "true" before Conv2bool converts
    ''' it, so a fresh database reports True. Write mode returns True whatever value was saved.
    ''' </summary>
    Public Function Secondary_School(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 32

        Dim ans As Boolean = True

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "true"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Secondary School');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 33. An unset value reads as "false". Write mode always returns False.
    ''' </summary>
    Public Function EnterExam(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 33

        Dim ans As Boolean = False

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "false"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Enter Exam Marks');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 34, with the same rules as EnterExam: an unset value reads as "false" and write
    ''' mode returns False.
    ''' </summary>
    Public Function Display_Exam_as_percentage(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 34

        Dim ans As Boolean = False

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "false"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Display exam mark as percentage');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 35. An unset value reads as "false" and write mode returns False; writes go
    ''' through SettingsValueLiteral, so "true" is stored as TRUE.
    ''' </summary>
    Public Function CanRegisterStudents(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 35

        Dim ans As Boolean = False

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "false"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Bursar can admit and register students');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 36. Unlike the neighbouring flags, an unset value reads as "True". Write mode
    ''' still returns False.
    ''' </summary>
    Public Function Save_Pics_in_schoolDB(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 36

        Dim ans As Boolean = False

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "True"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Bursar can admit and register students');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function


    ''' <summary>
    ''' Setting id 37. The stored string is converted to Integer on return, with 0 when nothing is
    ''' stored; write mode returns 0.
    ''' </summary>
    Public Function DefaultBank(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 37

        Dim ans As Integer = 0

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = 0
            End If

            Return v1
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Default bank during payment');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function


    ''' <summary>
    ''' Setting id 38. Read mode defaults to 3 and caps larger values at 3. Zero and negative values
    ''' pass through unchanged.
    ''' </summary>
    Public Function SortMasterSheetByX(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 38

        Dim ans As Integer = 0

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = 3
            End If

            ' The string-to-Integer conversion happens here, before the cap. A stored "5" becomes
            ' 5 and is then capped to 3, while a stored "2" returns 2.
            ans = v1
            If ans > 3 Then
                ans = 3
            End If
            Return ans
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Sort Master sheet By');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 39, kept as text. Read mode returns the stored string, or "" when there is none;
    ''' write mode returns "". Values are always written as quoted, escaped strings, never as bare
    ''' numbers or TRUE/FALSE.
    ''' </summary>
    Public Function SubjectFont(Optional ByVal val As String = "") As String
        Dim id As Integer = 39

        Dim ans As String = ""

        If val = "" Then
            ans = Dlookup("val", "settings", "id=" & id, False).ToString
            If ans = "" Then
                ans = ""
            End If

        Else
            ' This check looks up the id column instead of val. A row that exists with an empty
            ' val is therefore updated here rather than sent to the insert branch.
            If Dlookup("id", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Subject Font');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 40, stored as quoted text. Unlike SubjectFont, existence is judged by an empty
    ''' val, the same as the numeric settings. Write mode returns "".
    ''' </summary>
    Public Function Failedcolorstring(Optional ByVal val As String = "") As String
        Dim id As Integer = 40

        Dim ans As String = ""

        If val = "" Then
            ans = Dlookup("val", "settings", "id=" & id, False).ToString
            If ans = "" Then
                ans = ""
            End If

        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Failed Color');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 41, with the same rules as Failedcolorstring: quoted text, existence judged by
    ''' val, and "" returned in write mode.
    ''' </summary>
    Public Function Passedcolorstring(Optional ByVal val As String = "") As String
        Dim id As Integer = 41

        Dim ans As String = ""

        If val = "" Then
            ans = Dlookup("val", "settings", "id=" & id, False).ToString
            If ans = "" Then
                ans = ""
            End If

        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Passes Color');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function


    ''' <summary>
    ''' Setting id 42. An unset value reads as "True" before Conv2bool. Write mode returns False.
    ''' </summary>
    Public Function IncludeRN(Optional ByVal val As String = "") As Boolean
        Dim id As Integer = 42

        Dim ans As Boolean = False

        If val = "" Then
            Dim v1 As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If v1 = "" Then
                v1 = "True"
            End If

            Return Conv2bool(v1)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SettingsValueLiteral(val) & ", 'Include Reg Number on report card');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", " & SettingsValueLiteral(val) & ");"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val=" & SettingsValueLiteral(val) & " WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 43. ans is a String internally and is converted to Integer only at the Return.
    ''' Write mode returns 0 from the initial "0", and values are stored quoted.
    ''' </summary>
    Public Function ClasslistSpace(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 43

        Dim ans As String = "0"

        If val = "" Then
            ans = Dlookup("val", "settings", "id=" & id, False).ToString
            If ans = "" Then
                ' Assigning 6 to the String gives "6", which the Return turns back into 6. A
                ' stored value that is not a number, such as "abc", throws at that conversion.
                ans = 6
            End If
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Class List row padding');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        Return ans

    End Function

    ''' <summary>
    ''' Setting id 44, handled like ClasslistSpace: kept as a String and written quoted. An unset
    ''' value reads as 210.
    ''' </summary>
    Public Function watermark_intensity(Optional ByVal val As String = "") As Integer
        Dim id As Integer = 44

        Dim ans As String = "0"

        If val = "" Then
            ans = Dlookup("val", "settings", "id=" & id, False).ToString
            If ans = "" Then
                ans = 210
            End If

        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ''CREATE NEW ENTRY IN SETTINGS
                Dim sql1 As String = "INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Watermark Intensity');"
                If RunQuery(sql1, False, False) = False Then
                    Dim sql2 As String = "INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');"
                    RunQuery(sql2, False, False)
                End If
            Else
                'UPDATE IT BECAUSE IT EXISTS
                Dim sql As String = "UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";"
                RunQuery(sql, False, False)
            End If
        End If

        ' The implicit conversion here gives 180 for a stored "180", 210 when nothing is stored,
        ' and 0 in write mode.
        Return ans

    End Function

#End Region


End Module
