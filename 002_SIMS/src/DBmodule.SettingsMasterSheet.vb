' Reads and writes program-wide switches. Each switch is a row of a settings table, keyed by a
' fixed integer id from 101 to 117. Every function is both getter and setter. Called without an
' argument, it fetches the row with Dlookup and falls back to a built-in default when the text
' comes back empty. Called with a value, it inserts the row when the lookup is empty and updates
' it otherwise; the insert first includes a Description text and retries with only id and val if
' RunQuery reports failure. All but id 111 are Boolean. An empty argument selects the read path,
' so none of these functions can store an empty value.
Partial Module DBmodule
    Function MarkErrorPrompt(Optional val As String = "") As Boolean
        Dim id As Integer
        ' The result is preset to False, and the write branch never assigns it, so a write returns
        ' False whether or not RunQuery succeeded; callers cannot use it as a save result.
        MarkErrorPrompt = False
        id = 101
        If val = "" Then
            ' The lookup result is turned into text, and an empty text counts as an unset setting.
            ' This is the same test the write branch uses to choose between INSERT and UPDATE.
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            ' Id 101 defaults to off. Trace: no row gives s = "", which becomes "false" and then
            ' Conv2bool("false").
            If s = "" Then s = "false"
            MarkErrorPrompt = Conv2bool(s)
        Else
            ' The write path looks the row up again instead of relying on an earlier read, so each
            ' save costs one lookup plus one or two queries.
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ' val is spliced into the SQL unquoted, so it must already be a literal the
                ' database accepts, such as True or False. For val "True" the statement is INSERT
                ' INTO settings (id, val, Description) VALUES (101, True, 'Prompt when mark
                ' Error');.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Prompt when mark Error');", False, False) Then
                    ' This runs only when the first INSERT reports failure, and repeats the insert
                    ' without the Description column.
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                ' Example: MarkErrorPrompt("False") with an existing row sends UPDATE settings SET
                ' val=False WHERE id=101;.
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 102. Unlike most switches here it defaults to on, so until False is stored the read path
    ''' returns Conv2bool("True").
    ''' </summary>
    Function MasterSheetShowNames(Optional val As String = "") As Boolean
        Dim id As Integer
        MasterSheetShowNames = False
        id = 102
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "True"
            MasterSheetShowNames = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show student names on mastersheet');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 103, default False. The read and write logic matches the functions around it; only the
    ''' id, the fallback and the Description text differ.
    ''' </summary>
    Function MasterSheetShowDOB(Optional val As String = "") As Boolean
        Dim id As Integer
        MasterSheetShowDOB = False
        id = 103
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            MasterSheetShowDOB = Conv2bool(s)
        Else
            ' A row whose stored val reads back as empty is treated like a missing row here, so a
            ' second INSERT with the same id is attempted instead of an UPDATE.
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show student Date of Birth on mastersheet');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 104, default False. Each id must stay unique across this module, because every function
    ''' reads and writes exactly one row by id.
    ''' </summary>
    Function EnableParents(Optional val As String = "") As Boolean
        Dim id As Integer
        EnableParents = False
        id = 104
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            EnableParents = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Enable Parents');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 105, default False. The Description stored with a new row is the literal text shown,
    ''' spelling included.
    ''' </summary>
    Function EnableAttendance(Optional val As String = "") As Boolean
        Dim id As Integer
        EnableAttendance = False
        id = 105
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            EnableAttendance = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Enable Attentance');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 106, default False.
    ''' </summary>
    Function MasterSheetShowSex(Optional val As String = "") As Boolean
        Dim id As Integer
        MasterSheetShowSex = False
        id = 106
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            MasterSheetShowSex = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show student Sex on mastersheet');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 107, default False. Despite the name, the stored value is read back through Conv2bool as
    ''' a switch, not returned as an identifier.
    ''' </summary>
    Function StudentUID(Optional val As String = "") As Boolean
        Dim id As Integer
        StudentUID = False
        id = 107
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            StudentUID = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show student UID from Ministry of education');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 108, default False.
    ''' </summary>
    Function AllowStaffAllotment(Optional val As String = "") As Boolean
        Dim id As Integer
        AllowStaffAllotment = False
        id = 108
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            AllowStaffAllotment = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Allow Teachers modify Subjects Allotement');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 109, default False.
    ''' </summary>
    Function MockOnHundred(Optional val As String = "") As Boolean
        Dim id As Integer
        MockOnHundred = False
        id = 109

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            MockOnHundred = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Mock marks on 100');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 110, default False.
    ''' </summary>
    Function AccumulateFees(Optional val As String = "") As Boolean
        Dim id As Integer
        AccumulateFees = False
        id = 110

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "False"
            AccumulateFees = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Accumulate Fees');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 111 is the only text setting. Reads return the stored text as it comes back from Dlookup,
    ''' with no default, so an unset setting and a stored empty text both return "".
    ''' </summary>
    Function CarteScolaireMaps(Optional val As String = "") As String
        Dim id As Integer
        CarteScolaireMaps = ""
        id = 111

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            CarteScolaireMaps = s
        Else
            ' Single quotes are doubled so the text can sit inside a SQL string literal; for
            ' example O'Brien is written as 'O''Brien'. The original argument is overwritten, and
            ' the write path returns "".
            val = val.Replace("'", "''")
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ' Unlike the Boolean setters, the value is wrapped in quotes in every statement
                ' here, so any text is stored as a string.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & val & "', 'Carte Scolaire - SIMS Map');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & val & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val & "' WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 112 defaults to on, and the result is preset to True as well. The write path therefore
    ''' returns True here, where the other Boolean setters return False.
    ''' </summary>
    Function LetterHeadShortName(Optional val As String = "") As Boolean
        Dim id As Integer
        LetterHeadShortName = True
        id = 112

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "True"
            LetterHeadShortName = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show shortname on letter head');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 113, default false.
    ''' </summary>
    Function ShowUniqueIDonDocs(Optional val As String = "") As Boolean
        Dim id As Integer
        ShowUniqueIDonDocs = False
        id = 113

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "false"
            ShowUniqueIDonDocs = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show unique ID instead of reg. Num');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 114, default false.
    ''' </summary>
    Function ForceCBAonOnePage(Optional val As String = "") As Boolean
        Dim id As Integer
        ForceCBAonOnePage = False
        id = 114

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "false"
            ForceCBAonOnePage = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Force CBA report card to one page');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 115, default false.
    ''' </summary>
    Function ShowOnlyStudentsSat(Optional val As String = "") As Boolean
        Dim id As Integer
        ShowOnlyStudentsSat = False
        id = 115

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "false"
            ShowOnlyStudentsSat = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Remove students from report that did not sit for exams');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Id 116 defaults to true. Only 102, 112 and 116 fall back to on when no row exists.
    ''' </summary>
    Function MasterSheetShowAvg(Optional val As String = "") As Boolean
        Dim id As Integer
        MasterSheetShowAvg = False
        id = 116
        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "true"
            MasterSheetShowAvg = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Show student Avg on mastersheet');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Id 117, default false. It is the highest id used in this module.
    ''' </summary>
    Function AnnualSubjPassesCountCummulative(Optional val As String = "") As Boolean
        Dim id As Integer
        AnnualSubjPassesCountCummulative = False
        id = 117

        If val = "" Then
            Dim s As String = Dlookup("val", "settings", "id=" & id, False).ToString
            If s = "" Then s = "false"
            AnnualSubjPassesCountCummulative = Conv2bool(s)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then
                ' As in every Boolean setter, val is placed unquoted into the VALUES list, so
                ' passing True gives (117, True, 'Annual subjects passed is cummulative').
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", " & val & ", 'Annual subjects passed is cummulative');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", " & val & ");", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & id & ";", False, False)
            End If
        End If
    End Function
End Module
