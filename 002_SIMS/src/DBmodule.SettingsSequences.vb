Partial Module DBmodule
    ''' <summary>
    ''' Reads or writes the master sheet font size kept under settings id 75. A read returns the
    ''' stored text as a Single, or 6 when nothing is stored; a write returns 0.
    ''' </summary>
    Public Function MasterSheetFontsize(Optional ByVal val As String = "") As Single
        MasterSheetFontsize = 0
        Dim aid As Integer = 75
        ' An empty val means read, and any other val means write. So none of these setters can
        ' store an empty string, and a write returns the starting value set above (0 here), not
        ' the value just stored.
        If val = "" Then
            ' The lookup result is turned into text before the emptiness test, so a missing value
            ' and an empty stored value take the same fallback path below.
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' The integer 6 becomes the string "6" and is converted to Single on return. A
                ' stored value that is not numeric throws InvalidCastException at that conversion.
                name = 6
            End If
            ' Assigning the String to the Single result relies on implicit conversion, so a stored
            ' "12" is returned as 12 and the fallback "6" as 6.
            MasterSheetFontsize = name
        Else
            ' An empty lookup result is treated as no row, so the value is inserted instead of
            ' updated.
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' The first insert also fills Description. If it fails, the next statement retries
                ' with only id and val so the setting is still saved.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "MasterSheet Font size');", False, False) Then
                    ' This retry's result is not checked, so the function returns the same value
                    ' whether or not either insert stored anything.
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                ' Single quotes are doubled so the value stays inside the SQL literal. For
                ' example, Term's note is written as 'Term''s note'.
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the online site setting under settings id 76. A read returns text, and a
    ''' write returns an empty string.
    ''' </summary>
    Public Function SIMSOnlineSettings(Optional ByVal val As String = "") As String
        SIMSOnlineSettings = ""
        Dim aid As Integer = 76
        If val = "" Then
            ' A stored value is returned exactly as read, with no decryption, so callers get it in
            ' whatever form was written.
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' The fallback is not returned as plain text. It goes through LicCrypt.Encrypt
                ' first, so callers get it in encrypted form.
                name = LicCrypt.Encrypt("http://localhost/simsonline@0000", "abcdefgh")
            End If
            ' Both the stored text and the encrypted fallback leave through this one assignment,
            ' so callers cannot tell which they got.
            SIMSOnlineSettings = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' Apart from the id, the Description text and the String return type, this write
                ' path is the same as the one in MasterSheetFontsize.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "SIMS Online Site and Code');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the full class and specialty names flag under settings id 77. A read gives a
    ''' Boolean, and a write always returns False.
    ''' </summary>
    Public Function FullclassnameInReport(Optional ByVal val As String = "") As Boolean
        FullclassnameInReport = False
        Dim aid As Integer = 77
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' A missing value reads as False. The same applies to the summary table, the "< 5"
                ' statistics column and dynamic sequences.
                name = "False"
            End If
            ' The stored text and the "False" fallback both go through Conv2bool, so the text that
            ' writers store must be a form Conv2bool turns into the intended Boolean.
            FullclassnameInReport = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' Callers pass the flag as text, such as "True", because the Optional String
                ' parameter is also what tells a read from a write.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Full class and specialty names in Report');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the master sheet summary table flag under settings id 78. It reads as False
    ''' when nothing is stored, and a write returns False.
    ''' </summary>
    Public Function MasterSheetSummary(Optional ByVal val As String = "") As Boolean
        MasterSheetSummary = False
        Dim aid As Integer = 78
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = "False"
            End If
            ' A stored "True" read back through Conv2bool gives True, and an empty row gives False
            ' through the fallback.
            MasterSheetSummary = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Show Summary Table on Master Sheet');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                ' Only a row whose val is non-empty reaches this UPDATE. A row whose val is empty
                ' goes to the insert branch above.
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the pass comparison under settings id 79. A read returns the comparison
    ''' text, and a write returns "0".
    ''' </summary>
    Public Function Syllabus_covergae_pass(Optional ByVal val As String = "") As String
        Syllabus_covergae_pass = "0"
        Dim aid As Integer = 79
        If val = "" Then
            ' The stored text is a comparison that includes its operator, for example ">= 10", and
            ' it is returned unchanged.
            Syllabus_covergae_pass = Dlookup("val", "settings", "id=" & aid, False).ToString

            ' The result variable also holds the lookup text, so only an empty lookup is replaced,
            ' and any stored comparison such as "> 12" is returned unchanged.
            If Syllabus_covergae_pass = "" Then
                Syllabus_covergae_pass = ">= 10"
            End If
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' This Description text is the same one that Syllabus_covergae_fail writes, so
                ' only the id tells the pass and fail rows apart.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Report Card Template');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the fail comparison under settings id 80. It mirrors Syllabus_covergae_pass,
    ''' with "&lt; 5" as its fallback and "0" as the value a write returns.
    ''' </summary>
    Public Function Syllabus_covergae_fail(Optional ByVal val As String = "") As String
        Syllabus_covergae_fail = "0"
        Dim aid As Integer = 80
        If val = "" Then
            ' The lookup result goes straight into the result variable, so any text stored under
            ' id 80 is returned without checking.
            Syllabus_covergae_fail = Dlookup("val", "settings", "id=" & aid, False).ToString

            If Syllabus_covergae_fail = "" Then
                ' Fail defaults to "< 5" and pass defaults to ">= 10", so a mark from 5 up to just
                ' under 10 meets neither default threshold.
                Syllabus_covergae_fail = "< 5"
            End If
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' This uses the same Description as the pass setting, and id 80 is what keeps the
                ' two rows separate.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Report Card Template');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the first group of exam names under settings id 81. The group is one
    ''' "~"-separated string that this function does not split.
    ''' </summary>
    Public Function ExamNames1(Optional ByVal val As String = "") As String
        ExamNames1 = ""
        Dim aid As Integer = 81
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' Three exam names separated by "~". ExamNames2 and ExamNames3 use the same layout
                ' with the next sequence numbers.
                name = "Seq1~Seq2~Exam1"
            End If
            ' The text is returned unsplit, so callers that expect three parts must split it on
            ' "~" themselves.
            ExamNames1 = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' Here the Description is just the function's own name. ExamNames2 and ExamNames3
                ' follow the same pattern with their ids.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "ExamNames1');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the second exam name group under settings id 82, with "Seq3~Seq4~Exam2" as
    ''' its fallback.
    ''' </summary>
    Public Function ExamNames2(Optional ByVal val As String = "") As String
        ExamNames2 = ""
        Dim aid As Integer = 82
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = "Seq3~Seq4~Exam2"
            End If
            ' A write returns an empty string, as ExamNames1 does, so callers cannot use the
            ' return value to confirm what was stored.
            ExamNames2 = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "ExamNames2');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the third exam name group under settings id 83, with "Seq5~Seq6~Exam3" as
    ''' its fallback.
    ''' </summary>
    Public Function ExamNames3(Optional ByVal val As String = "") As String
        ExamNames3 = ""
        Dim aid As Integer = 83
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = "Seq5~Seq6~Exam3"
            End If
            ExamNames3 = name
        Else
            ' The write first checks for non-empty text under id 83 and then either inserts or
            ' updates, the same as the other settings.
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "ExamNames3');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the first sequence weight under settings id 84. A read returns an Integer,
    ''' and a write returns 0.
    ''' </summary>
    Public Function Seq2Percent1(Optional ByVal val As String = "") As Integer
        Seq2Percent1 = 0
        Dim aid As Integer = 84
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' Each of the three sequence weights defaults to 50. The string is converted to
                ' Integer on return, so a stored value that is not numeric throws
                ' InvalidCastException there.
                name = 50
            End If
            ' The text is converted to Integer on return, so a stored "40" gives 40 and an empty
            ' row gives 50 through the fallback.
            Seq2Percent1 = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' The weight is stored as the caller's text, with no range or number check, so any
                ' non-empty string is accepted here.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Seq2 percent 1');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the second sequence weight under settings id 85. It has the same fallback of
    ''' 50 and the same Integer conversion as Seq2Percent1.
    ''' </summary>
    Public Function Seq2Percent2(Optional ByVal val As String = "") As Integer
        Seq2Percent2 = 0
        Dim aid As Integer = 85
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = 50
            End If
            ' As with the first weight, stored text that is not numeric fails at this conversion
            ' rather than when it is written.
            Seq2Percent2 = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Seq2 percent 2');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the third sequence weight under settings id 86, using the same read and
    ''' write rules as the other two weights.
    ''' </summary>
    Public Function Seq2Percent3(Optional ByVal val As String = "") As Integer
        Seq2Percent3 = 0
        Dim aid As Integer = 86
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = 50
            End If
            ' Nothing here relates the three weights to each other. Each one is read and stored
            ' separately.
            Seq2Percent3 = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Seq2 percent 3');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes whether fee receipts print double, under settings id 87. Unlike most flags
    ''' here it falls back to true, yet a write still returns False.
    ''' </summary>
    Public Function FeeReceiptIsDouble(Optional ByVal val As String = "") As Boolean
        FeeReceiptIsDouble = False
        Dim aid As Integer = 87
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                ' Receipt printing counts as double when nothing is stored.
                name = "true"
            End If
            ' An empty row therefore reads as True. Only a stored value that Conv2bool turns into
            ' False switches double printing off.
            FeeReceiptIsDouble = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Receipt print is double');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes whether the statistics show a "&lt; 5" column, under settings id 88. It
    ''' reads as False when nothing is stored.
    ''' </summary>
    Public Function StatisticsLessThan5(Optional ByVal val As String = "") As Boolean
        StatisticsLessThan5 = False
        Dim aid As Integer = 88
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = "false"
            End If
            ' The fallback is lower-case "false" here, while MasterSheetSummary uses "False". Both
            ' go through the same Conv2bool call.
            StatisticsLessThan5 = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Show < 5 Column on statistics');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Unlike the other settings there is no default here, so a term note that was never set reads
    ''' back as an empty string.
    ''' </summary>
    Public Function TermNote(ByVal Term As Integer, Optional ByVal val As String = "") As String
        ' Both a write and a term with nothing stored return this empty string, so callers cannot
        ' tell those two cases apart.
        TermNote = ""
        ' Term maps onto ids 89 to 92 for terms 1 to 4. Term 5 would give 93, the id
        ' DynamicSequence uses, and term 0 would give 88, the id StatisticsLessThan5 uses, so Term
        ' must stay within 1 to 4.
        Dim aid As Integer = 89 + (Term - 1)
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            ' This block is empty, so an empty lookup result passes through unchanged to the
            ' return value.
            If name = "" Then
            End If
            TermNote = name
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                ' All four terms use the same "Term Note" Description, so the id computed from
                ' Term is what keeps their rows apart.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Term Note');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' Reads or writes the dynamic sequences flag under settings id 93. This is the id just after
    ''' the four term note ids.
    ''' </summary>
    Public Function DynamicSequence(Optional ByVal val As String = "") As Boolean
        DynamicSequence = False
        Dim aid As Integer = 93
        If val = "" Then
            Dim name As String = Dlookup("val", "settings", "id=" & aid, False).ToString

            If name = "" Then
                name = "false"
            End If
            ' A write skips this conversion and returns the False set at the start of the
            ' function.
            DynamicSequence = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & aid, False).ToString = "" Then

                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & aid & ", '" & val.Replace("'", "''") & "', '" & "Dynamic sequences');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & aid & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & aid & ";", False, False)
            End If

        End If
    End Function
    ''' <summary>
    ''' The caller passes the settings id directly, so it must not be one of the fixed ids 75 to 93
    ''' used by the other settings in this module. A module with no stored value counts as open.
    ''' </summary>
    Public Function OpenModule(ByVal id As Integer, Optional ByVal val As String = "") As Boolean
        ' For every module, a write returns False, so the return value cannot confirm that the
        ' store succeeded.
        OpenModule = False
        If val = "" Then

            ' The caller's id goes straight into the WHERE text. Each distinct id keeps its own on
            ' or off value.
            Dim name As String = Dlookup("val", "settings", "id=" & id, False).ToString

            If name = "" Then
                name = "true"
            End If
            ' An id with no stored text reads as True through the "true" fallback. Storing text
            ' that Conv2bool turns into False is how a module is switched off.
            OpenModule = Conv2bool(name)
        Else
            If Dlookup("val", "settings", "id=" & id, False).ToString = "" Then

                ' Every module row gets the same "Module Control" Description, and only the id
                ' passed in tells one module from another.
                If Not RunQuery("INSERT INTO settings (id, val, Description) VALUES (" & id & ", '" & val.Replace("'", "''") & "', '" & "Module Control');", False, False) Then
                    RunQuery("INSERT INTO settings (id, val) VALUES (" & id & ", '" & val.Replace("'", "''") & "');", False, False)
                End If
            Else
                RunQuery("UPDATE settings SET val='" & val.Replace("'", "''") & "' WHERE id=" & id & ";", False, False)
            End If

        End If
    End Function
End Module
