' Reads and writes report, SMS and online options, most of them kept as one row of the settings
' table under a fixed id, plus one per-class flag in classes and one per-section flag in sections.
' Each accessor takes an optional string: left empty, it reads the stored value and returns it,
' falling back to a default when the row is missing or blank; given a value, it writes that value
' instead. On a write, most accessors return False, empty text or 0 rather than the new value,
' while CustomRC reads the stored flag back after writing. Settings writes run a Dlookup existence
' check, then either an INSERT (retried without Description if it fails) or an UPDATE through
' RunQuery. Boolean inputs are first normalized by SettingBoolLiteral into SQL TRUE/FALSE
' literals.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Drawing
Imports System.IO.File
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Partial Module DBmodule

#Region "2019 July Additions"
    ''' <summary>
    ''' Getter and setter for settings id 60. Display_Section_Name() returns the stored flag, or
    ''' False when unset. Display_Section_Name("True") stores TRUE and returns False, so the return
    ''' value of a write call carries no information.
    ''' </summary>
    Public Function Display_Section_Name(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 60
        ' Any non-empty input becomes TRUE or FALSE here, so val stays empty only on the read path
        ' and the write SQL always gets one of those two words instead of caller text.
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            ' A missing row or a blank value makes the getter report False.
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            ' The first insert also fills Description. If RunQuery reports failure for it, the
            ' insert is retried with only id and val.
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Section name on report');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            ' An existing row is overwritten in place. val is concatenated unquoted, which is why
            ' it must already be TRUE or FALSE at this point.
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        ' rslt is assigned only on the read path, so every write returns False.
        Return rslt
    End Function
    ''' <summary>
    ''' Same read/write sequence as Display_Section_Name, for settings id 61 with default False.
    ''' </summary>
    Public Function SMS_Enabled(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 61
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'SMS Enabled');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Same read/write sequence for settings id 62, default False.
    ''' </summary>
    Public Function online_Enabled(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 62
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Online Enabled');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Same read/write sequence for settings id 63.
    ''' </summary>
    Public Function PrintDOB_On_Report(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 63
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            ' Unlike its neighbours, this flag reads as True when the row is missing or blank, so
            ' deleting the row switches it back on.
            If fig = "" Then fig = "True"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Online Enabled');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Text setting at id 64. Reads return the stored text exactly, or empty when unset. Writes
    ''' store vals as a quoted SQL string and return empty.
    ''' </summary>
    Public Function RDelegation(Optional ByVal vals As String = "") As String
        Dim rslt As String = ""
        Dim sid As Integer = 64
        If vals = "" Then
            rslt = Dlookup("val", "settings", "id=" & sid, False).ToString
            If rslt = "" Then
                rslt = ""
            End If
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            ' Single quotes are doubled so the text stays inside one SQL string literal, e.g. it's
            ' is sent as 'it''s'.
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "', 'Regional Delegation');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "');", False, False)
            End If
        Else
            ' The update uses the same quote doubling as both insert forms, so text round-trips
            ' unchanged.
            RunQuery("UPDATE settings SET val='" & vals.Replace("'", "''") & "' WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Text setting at id 65, handled exactly like RDelegation: empty when unset, quoted and
    ''' escaped on write.
    ''' </summary>
    Public Function DDelegation(Optional ByVal vals As String = "") As String
        Dim rslt As String = ""
        Dim sid As Integer = 65
        If vals = "" Then
            rslt = Dlookup("val", "settings", "id=" & sid, False).ToString
            If rslt = "" Then
                rslt = ""
            End If
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "', 'Divisional Delegation');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "');", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val='" & vals.Replace("'", "''") & "' WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Per-class flag in the show_subj_count column of the classes row with id cls, not in
    ''' settings. There is no insert path, so a write for a class id with no row changes nothing.
    ''' </summary>
    Public Function CountSubjectsPassedOnMastersheet(cls As Integer, Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        If val = "" Then
            Dim fig As String = Dlookup("show_subj_count", "classes", "id=" & cls, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        Else
            Dim bolly = "False"
            Dim tester As Boolean
            ' Writes are parsed with Boolean.TryParse rather than Conv2bool. Only text like "True"
            ' or "false" (any case, surrounding spaces allowed) is understood, and anything else,
            ' including "1" or "yes", is stored as False.
            If Boolean.TryParse(val, tester) Then
                If tester = True Then
                    bolly = "true"
                End If
            End If
            ' bolly is either "true" or "False", and both work as unquoted SQL boolean literals.
            RunQuery("UPDATE classes SET show_subj_count=" & bolly & " WHERE id=" & cls & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Settings id 67, same read/write sequence, default False.
    ''' </summary>
    Public Function SyllabusCoverageBySpecialty(Optional ByVal val As String = "") As Boolean
        ' Syllabus Coverage By Specialty
        Dim rslt As Boolean = False
        Dim sid As Integer = 67
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Group Syllabus Coverage By Specialty');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Text setting at id 68, written with the same quote doubling as the delegation settings.
    ''' </summary>
    Public Function TranscriptReference(Optional ByVal vals As String = "") As String
        Dim rslt As String = ""
        Dim sid As Integer = 68
        If vals = "" Then
            rslt = Dlookup("val", "settings", "id=" & sid, False).ToString
            If rslt = "" Then
                ' An unset or blank row reads as this fixed reference text, not empty. The default
                ' is never written back, so the row stays absent until a value is saved.
                rslt = "MINESEC/RDSE/DDSE"
            End If
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "', 'Transcript Reference');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "');", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val='" & vals.Replace("'", "''") & "' WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function

    ''' <summary>
    ''' Flag in the cr column of the sections row whose id is sch. Unlike the settings accessors, it
    ''' always reads the column after any write, so CustomRC("True") returns the freshly stored
    ''' value.
    ''' </summary>
    Public Function CustomRC(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False

        ' CBool runs on the raw text outside the Try, so input VB cannot convert (e.g. "abc")
        ' throws to the caller before anything is read. Numeric text converts by value: "0" gives
        ' FALSE and "1" gives TRUE.
        If val.Length > 0 Then
            DB_Structure.DBSQL("UPDATE sections SET cr = " & IIf(CBool(val), "TRUE", "FALSE") & " WHERE id = " & sch)
        End If

        ' The Using block disposes looky even when the read fails. SQL must be set before
        ' InitializeCommand, and the connection opened before ExecuteReader.
        Using looky As New TalneVel
            Try
                ' sch is read again here, so the write above and this read target the same section
                ' row.
                looky.SQL = "Select cr from sections WHERE id = " & sch
                looky.InitializeCommand()
                looky.OpenConnection()
                looky.DataReader = looky.Command.ExecuteReader
                ' Only the first returned row is read. With no matching section, the result stays
                ' False.
                If looky.DataReader.HasRows Then
                    looky.DataReader.Read()

                    ' CBool fails on a NULL cr value. That exception is caught below like any
                    ' other, so the method then returns False after showing the message.
                    rslt = CBool(looky.DataReader("cr"))
                End If
                looky.DataReader.Close()
                looky.CloseConnection()
            Catch ex As Exception
                ' Errors are shown to the user and not rethrown, so callers cannot tell a read
                ' failure from a stored False.
                MessageBox.Show(ex.Message, "Error ")
            End Try
        End Using
        Return rslt
    End Function

    ''' <summary>
    ''' Settings-table flag at id 66, following the shared boolean sequence with default False. It
    ''' is separate from CustomRC's per-section cr column, and writing one does not change the
    ''' other.
    ''' </summary>
    Public Function CustomRCX(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 66
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Custom Report Card');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Settings id 69, same boolean read/write sequence, default False.
    ''' </summary>
    Public Function MustFillSC(Optional ByVal val As String = "") As Boolean
        Dim rslt As Boolean = False
        Dim sid As Integer = 69
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Must Fill Sullabus Coverage');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Settings id 70, same boolean read/write sequence, default False.
    ''' </summary>
    Public Function EnableRCDesigner(Optional ByVal val As String = "") As Boolean
        ' EnableRCDesigner
        Dim rslt As Boolean = False
        Dim sid As Integer = 70
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Enable ReportCard Designer');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Settings id 71, same boolean read/write sequence, default False.
    ''' </summary>
    Public Function ConfirmBlankEntries(Optional ByVal val As String = "") As Boolean
        ' ConfirmBlankEntries
        Dim rslt As Boolean = False
        Dim sid As Integer = 71
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Force Teachers to confirm Blank Entries');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Settings id 72, same boolean read/write sequence, default False.
    ''' </summary>
    Public Function SMSonline(Optional ByVal val As String = "") As Boolean
        ' SMSonline
        Dim rslt As Boolean = False
        Dim sid As Integer = 72
        If val <> "" Then val = SettingBoolLiteral(val)
        If val = "" Then
            Dim fig As String = Dlookup("val", "settings", "id=" & sid, False).ToString
            If fig = "" Then fig = "False"
            rslt = Conv2bool(fig)
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", " & val & ", 'Route SMS through Online');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", " & val & ");", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val=" & val & " WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Numeric setting at id 73, stored as quoted text. rslt starts as "0", so a write returns 0,
    ''' and a read of an unset row returns 1.
    ''' </summary>
    Public Function MaxGeneralLevel(Optional ByVal val As String = "") As Integer
        ' MaxGeneralLevel
        Dim rslt As String = "0"
        Dim sid As Integer = 73
        If val = "" Then
            rslt = Dlookup("val", "settings", "id=" & sid, False).ToString
            If rslt = "" Then
                ' The Integer 1 is implicitly turned into the string "1" here and converted back
                ' by CInt on return.
                rslt = 1
            End If
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", '" & val.Replace("'", "''") & "', 'Report Card Template');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", '" & val.Replace("'", "''") & "');", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & sid & ";", False, False)
        End If
        ' CInt throws if the stored text is not numeric, e.g. "two". A stored "2.6" rounds to 3.
        Return CInt(rslt)
    End Function
    ''' <summary>
    ''' Text setting at id 74. Reads return the stored text, or empty when unset. Writes store vals
    ''' with quotes doubled and return empty.
    ''' </summary>
    Public Function OnlineSMSLogin(Optional ByVal vals As String = "") As String
        ' OnlineSMSLogin
        Dim rslt As String = ""
        Dim sid As Integer = 74
        If vals = "" Then
            rslt = Dlookup("val", "settings", "id=" & sid, False).ToString
            If rslt = "" Then
                rslt = ""
            End If
        ElseIf Dlookup("val", "settings", "id=" & sid, False).ToString = "" Then
            If Not RunQuery("INSERT INTO settings (id, val, Description) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "', 'Online SMS login');", False, False) Then
                RunQuery("INSERT INTO settings (id, val) " &
                    "VALUES (" & sid & ", '" & vals.Replace("'", "''") & "');", False, False)
            End If
        Else
            RunQuery("UPDATE settings SET val='" & vals.Replace("'", "''") & "' WHERE id=" & sid & ";", False, False)
        End If
        Return rslt
    End Function
    ''' <summary>
    ''' Maps any input to the uppercase SQL literals TRUE or FALSE according to Conv2bool. The
    ''' boolean setters use it so the unquoted values in their INSERT and UPDATE statements are
    ''' always one of those two words.
    ''' </summary>
    Private Function SettingBoolLiteral(ByVal val As String) As String
        Return If(Conv2bool(val), "TRUE", "FALSE")
    End Function
#End Region

End Module
