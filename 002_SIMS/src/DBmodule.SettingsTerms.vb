' Reads and writes application settings stored in the database, plus one helper that compares
' dotted version strings. Each public accessor works in two modes: an empty argument reads, and
' any other argument writes. Most accessors use a fixed row id in the settings table, while
' Term1Settings, Term2Settings and Term3Settings use the rs1, rs2 and rs3 columns of classes.
' Reads go through Dlookup and writes through RunQuery. Writes use insert-or-update: when the
' current value reads as empty, a row with a Description is inserted; if that insert fails, a row
' without one is tried; otherwise the existing row is updated. Because an empty argument means
' read, none of these accessors can store an empty value.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Table
Imports System.Drawing
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Module DBmodule

    ''' <summary>
    ''' Builds the SQL literal for flag- and number-like settings. Text that parses as a Boolean
    ''' becomes bare TRUE or FALSE. Whole numbers with an optional sign become bare
    ''' invariant-culture digits, so "-12" gives -12. Anything else, such as "12.5" (decimal points
    ''' are not allowed by the number style), is escaped and wrapped in single quotes.
    ''' </summary>
    Private Function SqlValue(ByVal val As String) As String
        Dim b As Boolean
        If Boolean.TryParse(val, b) Then Return If(b, "TRUE", "FALSE")
        Dim n As Long
        If Long.TryParse(val, System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, n) Then Return n.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return "'" & MySqlHelper.EscapeString(val) & "'"
    End Function
#Region "Bill Fz"
    ''' <summary>
    ''' Setting row 11. In read mode it returns the stored value converted by Conv2bool. In write
    ''' mode nothing assigns the result, so it stays False.
    ''' </summary>
    Public Function ShieldFinance(Optional ByVal val As String = "") As Boolean
        ShieldFinance = False
        Dim id As Integer = 11
        If val = "" Then
            ShieldFinance = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ' The first insert also fills Description. If RunQuery reports failure, the second
                ' statement retries with only id and val.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Display watermarks on report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
#End Region

#Region "Caluse Settings"
    ''' <summary>
    ''' In read mode it returns the rs1 column of the class whose id is cls. In write mode it
    ''' returns "". A negative cls in write mode updates every class whose sections_id equals the
    ''' module-level sch value, so one call changes the whole section. A negative cls in read mode
    ''' is still looked up as a literal id.
    ''' </summary>
    Public Function Term1Settings(cls As Integer, Optional ByVal val As String = "") As String
        Term1Settings = ""
        If val = "" Then
            Term1Settings = Dlookup("rs1", "classes", "id=" & cls, False).ToString
        Else
            If cls < 0 Then
                ' The value is always quoted text here rather than going through SqlValue, so "5"
                ' is stored as the string '5'.
                RunQuery("UPDATE classes SET rs1='" & MySqlHelper.EscapeString(val) & "' WHERE sections_id=" & sch & ";", False, False)
            Else
                RunQuery("UPDATE classes SET rs1='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & cls & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Same pattern as Term1Settings, applied to column rs2, including the section-wide update when
    ''' cls is negative.
    ''' </summary>
    Public Function Term2Settings(cls As Integer, Optional ByVal val As String = "") As String
        Term2Settings = ""
        If val = "" Then
            Term2Settings = Dlookup("rs2", "classes", "id=" & cls, False).ToString
        Else
            If cls < 0 Then
                RunQuery("UPDATE classes SET rs2='" & MySqlHelper.EscapeString(val) & "' WHERE sections_id=" & sch & ";", False, False)
            Else
                RunQuery("UPDATE classes SET rs2='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & cls & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Same pattern as Term1Settings, applied to column rs3.
    ''' </summary>
    Public Function Term3Settings(cls As Integer, Optional ByVal val As String = "") As String
        Term3Settings = ""
        If val = "" Then
            Term3Settings = Dlookup("rs3", "classes", "id=" & cls, False).ToString
        Else
            If cls < 0 Then
                RunQuery("UPDATE classes SET rs3='" & MySqlHelper.EscapeString(val) & "' WHERE sections_id=" & sch & ";", False, False)
            Else
                RunQuery("UPDATE classes SET rs3='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & cls & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 15, stored as escaped quoted text. Read mode returns the raw string, or "" when
    ''' unset. Write mode returns "".
    ''' </summary>
    Public Function ClBfont(Optional ByVal val As String = "") As String
        ClBfont = ""
        Dim id As Integer = 15
        If val = "" Then
            ClBfont = Dlookup("val", "settings", "id=" & id, False).ToString
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Class list body font');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 16. It follows the same text pattern as ClBfont.
    ''' </summary>
    Public Function ClTfont(Optional ByVal val As String = "") As String
        ClTfont = ""
        Dim id As Integer = 16
        If val = "" Then
            ClTfont = Dlookup("val", "settings", "id=" & id, False).ToString
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Class list title font');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 17. It is stored and returned as plain text, not converted to a Boolean, so
    ''' callers interpret the string themselves.
    ''' </summary>
    Public Function MarksGrade(Optional ByVal val As String = "") As String
        MarksGrade = ""
        Dim id As Integer = 17
        If val = "" Then
            MarksGrade = Dlookup("val", "settings", "id=" & id, False).ToString
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Include Grade in Report card fields');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 18. When the stored value is empty, read mode returns "1", because the integer 1
    ''' is converted to the String return type.
    ''' </summary>
    Public Function IDCardTemplate(Optional ByVal val As String = "") As String
        IDCardTemplate = ""
        Dim id As Integer = 18
        If val = "" Then
            IDCardTemplate = Dlookup("val", "settings", "id=" & id, False).ToString
            If IDCardTemplate = "" Then IDCardTemplate = 1
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'ID card template');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Setting row 19. The Boolean decision is returned through a String result, so read mode
    ''' yields "True" or "False". In write mode decision is never set, so the call returns "False".
    ''' </summary>
    Public Function AnnualDecission(Optional ByVal val As String = "") As String
        AnnualDecission = ""
        Dim id As Integer = 19
        Dim decision As Boolean = False
        If val = "" Then
            decision = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Display Annual ranks in 3rd term report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
        Return decision
    End Function
    ''' <summary>
    ''' Setting row 20. Its returns match AnnualDecission: a read gives "True" or "False" from
    ''' Conv2bool, and a write always returns "False".
    ''' </summary>
    Public Function Enrolment(Optional ByVal val As String = "") As String
        Enrolment = ""
        Dim id As Integer = 20
        Dim decision As Boolean = False
        If val = "" Then
            decision = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Display Enrolment report cards');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
        Return decision
    End Function
    ''' <summary>
    ''' Setting row 21. Its returns match AnnualDecission and Enrolment.
    ''' </summary>
    Public Function ByAnnualAvg(Optional ByVal val As String = "") As String
        ByAnnualAvg = ""
        Dim id As Integer = 21
        Dim decision As Boolean = False
        If val = "" Then
            decision = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'CC decission by Annual Avg');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
        Return decision
    End Function
    ''' <summary>
    ''' Setting row 22. Unlike the three accessors above, it returns a real Boolean: the converted
    ''' value when reading, and False after a write.
    ''' </summary>
    Public Function TeacherBesidesSubj(Optional ByVal val As String = "") As Boolean
        TeacherBesidesSubj = False
        Dim id As Integer = 22
        Dim decision As Boolean = False
        If val = "" Then
            decision = Conv2bool(Dlookup("val", "settings", "id=" & id, False).ToString)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Place teacher besides Subject');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
        Return decision
    End Function
    ''' <summary>
    ''' Setting row 23. When unset, read mode returns "S", so callers always get a non-empty value.
    ''' </summary>
    Public Function NumberFormat(Optional ByVal val As String = "") As String
        NumberFormat = ""
        Dim id As Integer = 23
        If val = "" Then
            NumberFormat = Dlookup("val", "settings", "id=" & id, False).ToString
            If NumberFormat = "" Then NumberFormat = "S"
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Student Number infix');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 24. It defaults to on: an empty stored value is replaced by "true" before
    ''' Conv2bool, so an unset database returns True. Write mode returns False.
    ''' </summary>
    Public Function AutoSaveMarks(Optional ByVal val As String = "") As Boolean
        AutoSaveMarks = False
        Dim id As Integer = 24
        If val = "" Then
            Dim decision As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If decision = "" Then decision = "true"
            Return Conv2bool(decision)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Autosave Marks on type');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Setting row 25. When unset, read mode returns 3. CInt throws if the stored value is not
    ''' numeric. Write mode returns 0.
    ''' </summary>
    Public Function RankingLevel(Optional ByVal val As String = "") As Integer
        RankingLevel = 0
        Dim id As Integer = 25
        If val = "" Then
            Dim decision As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If decision = "" Then decision = 3
            Return CInt(decision)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Student Ranking Level');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Setting row 26, holding a version string as plain text. It is the kind of dotted value
    ''' greaterVersion compares.
    ''' </summary>
    Public Function ServerVersion(Optional ByVal val As String = "") As String
        ServerVersion = ""
        Dim id As Integer = 26
        If val = "" Then
            ServerVersion = Dlookup("val", "settings", "id=" & id, False).ToString
            If ServerVersion = "" Then ServerVersion = ""
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Server version');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns True when current is newer than old, comparing parts left to right. An empty old
    ''' always counts as older. Example: "2.1.0" against "2.0.9" is decided at the second part (1
    ''' &gt; 0), giving True. Equal versions such as "2.1.3" and "2.1.3" fall through every test and
    ''' give False.
    ''' </summary>
    Function greaterVersion(current As String, old As String) As Boolean
        If old = "" Then Return True
        Dim v1() As String = current.Split(".")
        Dim v2() As String = old.Split(".")
        ' Both versions need at least three numeric parts. A non-numeric part, or a part missing
        ' before a longer current version is decided, throws instead of returning.
        If CInt(v1(0)) > CInt(v2(0)) Then Return True
        If CInt(v1(0)) < CInt(v2(0)) Then Return False
        If CInt(v1(1)) > CInt(v2(1)) Then Return True
        If CInt(v1(1)) < CInt(v2(1)) Then Return False
        ' Once the first two parts match, a longer current wins over an old value that has only
        ' two parts. Example: "2.1.3" against "2.1" returns True here, before v2(2) would be read.
        If v1.Length > v2.Length AndAlso v2.Length < 3 Then Return True
        If CInt(v1(2)) > CInt(v2(2)) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Setting row 27. It is stored as escaped text and returned unchanged, or "" when unset.
    ''' </summary>
    Public Function RevHeader(Optional ByVal val As String = "") As String
        RevHeader = ""
        Dim id As Integer = 27
        If val = "" Then
            RevHeader = Dlookup("val", "settings", "id=" & id, False).ToString
            If RevHeader = "" Then RevHeader = ""
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "', 'Reverve report card Header');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & MySqlHelper.EscapeString(val) & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & MySqlHelper.EscapeString(val) & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Setting row 28. It defaults to off: an empty stored value becomes "false" before Conv2bool.
    ''' Write mode returns False.
    ''' </summary>
    Public Function DiscreteFees(Optional ByVal val As String = "") As Boolean
        DiscreteFees = False
        Dim id As Integer = 28
        If val = "" Then
            Dim decision As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If decision = "" Then decision = "false"
            Return Conv2bool(decision)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & SqlValue(val) & ", 'Enter fee in descrete values');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & SqlValue(val) & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & SqlValue(val) & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
#End Region

End Module
