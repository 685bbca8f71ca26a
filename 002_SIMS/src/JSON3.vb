''' <summary>
''' Converts between JSON text and .NET objects. Decode runs a recursive descent over the string,
''' building a Hashtable for each object, a List(Of Object) for each array, and a String, Boolean,
''' Decimal or Nothing for each scalar. Every parse method starts with the shared cursor i on its
''' first character and leaves i just past what it consumed, with skipWhiteSpace called between
''' tokens. Decode resets str and i, so one instance parses one document at a time. Encode stores
''' the indentation width and a flag in fields, then recurses through JsonEncode, which branches on
''' lists, dictionaries and DataTables and passes every string and key through StripStr. JSON_str is
''' a separate escaper for control and non-ASCII characters.
''' </summary>
Public Class JSON3

    ''' <summary>
    ''' Only Decode sets this, so the parse methods depend on Decode having run first; charAt is the
    ''' only reader.
    ''' </summary>
    Dim str As String   ' main string
    ''' <summary>
    ''' Each parse method reads this cursor and advances it, returning with it just past the text it
    ''' consumed.
    ''' </summary>
    Dim i As Integer = 0 ' position in the string
    ''' <summary>
    ''' Spaces per nesting level, copied from Encode's spaceTabs; JsonEncode multiplies it by its
    ''' depth argument, so with 3 an entry at depth 2 gets 6 spaces.
    ''' </summary>
    Dim mult As Integer = 0
    Dim urlEncodeString As Boolean = False

    Function Decode(ByVal Json_string As String) As Object
        str = Json_string
        i = 0
        ' Leading whitespace is skipped so the first significant character decides the root type.
        skipWhiteSpace()

        ' Only an object or array is accepted at the root; a bare scalar or empty input returns
        ' Nothing without an exception.
        If charAt(i) = "{" Then
            Return parseObject()
        ElseIf charAt(i) = "[" Then
            Return parseArray()
        End If
        Return Nothing
    End Function

    Private Function parseObject() As Hashtable
        If charAt(i) = "{" Then
            i = i + 1
            skipWhiteSpace()
            Dim ht As New Hashtable
            Dim isFirstItem As Boolean = True

            ' Past the end charAt returns an empty string, which never equals the closing brace,
            ' so an unterminated object ends in the eatComma or parseString exception.
            While charAt(i) <> "}"
                ' A comma is required before every member except the first, so a leading or
                ' trailing comma ends in an exception from parseString.
                If isFirstItem = False Then
                    eatComma()
                    skipWhiteSpace()
                End If

                Dim key As String = parseString()
                skipWhiteSpace()
                eatColon()
                skipWhiteSpace()
                Dim value = parseValue()
                ' Hashtable.Add throws on a key that is already present, so a repeated key in one
                ' object fails the whole decode.
                ht.Add(key, value)
                isFirstItem = False
                skipWhiteSpace()
            End While
            ' Steps over the closing brace so the caller sees the next token.
            i = i + 1
            Return ht
        Else
            Return Nothing
        End If
    End Function

    Private Function parseArray() As List(Of Object)
        If charAt(i) = "[" Then
            i = i + 1
            skipWhiteSpace()

            Dim al As New List(Of Object)
            Dim isFirstItem As Boolean = True

            ' As with objects, a missing closing bracket ends in the eatComma exception once input
            ' runs out.
            While charAt(i) <> "]"
                If isFirstItem = False Then
                    eatComma()
                    skipWhiteSpace()
                End If
                Dim value As Object = parseValue()
                al.Add(value)
                isFirstItem = False
                skipWhiteSpace()
            End While

            i = i + 1
            Return al
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Expects the cursor on an opening quote; returns the decoded text and leaves the cursor after
    ''' the closing quote.
    ''' </summary>
    Private Function parseString() As String
        If charAt(i) = """" Then
            i = i + 1
            Dim sb As New System.Text.StringBuilder


            ' Stops at an unescaped quote or at end of input; an unterminated string returns
            ' whatever was read.
            While i < str.Length AndAlso charAt(i) <> """"
                If charAt(i) = "\" Then
                    Dim c1 = charAt(i + 1)
                    ' An escape letter with no case here, e.g. backslash then x, leaves i on the
                    ' backslash; the increment below then moves to the letter, which the next pass
                    ' appends as plain text.
                    Select Case c1
                        ' Backspace and form-feed escapes are consumed without appending a
                        ' character.
                        Case "b"
                            i = i + 1
                        Case "f"
                            i = i + 1
                        Case "n"
                            sb.Append(vbLf)
                            i = i + 1
                        Case "r"
                            sb.Append(vbCr)
                            i = i + 1
                        Case "t"
                            sb.Append(vbTab)
                            i = i + 1
                        ' Escaped quote, backslash and slash are appended as the character itself.
                        Case ControlChars.Quote, "\", "/"
                            sb.Append(c1)
                            i = i + 1
                        Case "u"
                            ' For example, a backslash followed by u0041 gives hex 0041, value 65,
                            ' the character A; i moves 5 here and 1 more below, landing after the
                            ' last digit. Without four hex digits nothing is appended, and the u
                            ' is then read as plain text.
                            If isHexadecimal(charAt(i + 2)) AndAlso isHexadecimal(charAt(i + 3)) AndAlso isHexadecimal(charAt(i + 4)) AndAlso isHexadecimal(charAt(i + 5)) Then
                                Dim hex As String = str.Substring(i + 2, 4)
                                Dim unicodeChar As UInt32 = Convert.ToUInt32(hex, 16)
                                sb.Append(Convert.ToChar(unicodeChar))
                                i = i + 5
                            End If
                    End Select
                Else ' NOT escaped character
                    sb.Append(charAt(i))
                End If
                ' Moves past the plain character, or past the final character of an escape.
                i = i + 1
            End While

            ' Skips the closing quote.
            i = i + 1
            Return sb.ToString
        Else
            Throw New Exception("String expected at position " & i)
        End If

    End Function

    Private Function parseValue() As Object

        Dim value As Object = Nothing
        skipWhiteSpace()

        ' ToLower lets T, F and N start keywords too, and parseKeyword compares without case, so
        ' TRUE decodes to True.
        Select Case charAt(i).ToLower()
            Case "{"
                value = parseObject()
            Case "["
                value = parseArray()
            Case """"
                value = parseString()
            Case "f"
                value = parseKeyword("false", False)
            Case "t"
                value = parseKeyword("true", True)
            Case "n"
                value = parseKeyword("null", Nothing)
            ' Anything else is tried as a number; parseNumber throws if not even a sign or digit
            ' is there, e.g. a letter or end of input.
            Case Else
                value = parseNumber()
        End Select

        skipWhiteSpace()
        Return value
    End Function

    ''' <summary>
    ''' Stops at end of input because charAt then returns an empty string that matches no
    ''' whitespace.
    ''' </summary>
    Private Sub skipWhiteSpace()
        Dim ch As String = charAt(i)
        While ch = " " OrElse ch = ControlChars.CrLf OrElse ch = ControlChars.Cr OrElse ch = ControlChars.Lf OrElse ch = ControlChars.Tab
            i += 1
            ch = charAt(i)
        End While
    End Sub
    Private Sub eatComma()
        If charAt(i) = "," Then
            i = i + 1
            Return
        Else
            Throw New Exception("Expected ',' at position " & i)
        End If
    End Sub
    Private Sub eatColon()
        If charAt(i) = ":" Then
            i = i + 1
            Return
        Else
            Throw New Exception("Expected ':' at position " & i)
        End If
    End Sub
    ''' <summary>
    ''' Returns a one-character string, or an empty string past the end, so callers can look ahead
    ''' (such as i + 5 for hex digits) without an index exception.
    ''' </summary>
    Private Function charAt(ByVal index As Integer) As String
        Dim ch As String = ""
        If index < str.Length Then ch = str.Chars(index)
        Return ch
    End Function

    Private Function parseKeyword(ByVal name As String, ByVal value As Object) As Object
        ' The match ignores case, and on success the cursor moves past the keyword's full length.
        If i + name.Length < str.Length AndAlso String.Compare(str.Substring(i, name.Length), name, True) = 0 Then
            i = i + name.Length
            Return value
        Else
            Throw New Exception("Keywork '" & name & "' expected as position " & i)
        End If
    End Function
    Private Function isHexadecimal(ByVal ch As String) As Boolean
        ' Comparisons are on one-character strings; the empty string from charAt past the end
        ' sorts below both "0" and "a", so it is not hexadecimal.
        Return ch >= "0" And ch <= "9" OrElse ch.ToLower >= "a" And ch.ToLower <= "f"
    End Function

    ''' <summary>
    ''' Scans an optional minus, integer digits, an optional fraction and an optional exponent, then
    ''' parses the text from startIndex to the cursor.
    ''' </summary>
    Private Function parseNumber() As Object
        Dim value As Decimal
        Dim startIndex As Integer = i
        Dim valueText As String = ""

        If charAt(i) = "-" Then i = i + 1
        While charAt(i) >= "0" AndAlso charAt(i) <= "9"
            i = i + 1
        End While

        If charAt(i) = "." Then
            i = i + 1
            While charAt(i) >= "0" AndAlso charAt(i) <= "9"
                i = i + 1
            End While
        End If

        ' An exponent marker is accepted in either case, optionally followed by a sign.
        If charAt(i).ToLower() = "e" Then

            i = i + 1
            If charAt(i) = "+" OrElse charAt(i) = "-" Then i = i + 1
            While charAt(i) >= "0" AndAlso charAt(i) <= "9"
                i = i + 1
            End While
        End If

        ' Throws only when nothing was scanned; a lone minus sign advances the cursor, so it
        ' reaches TryParse and comes back as Nothing.
        If i > startIndex Then
            valueText = str.Substring(startIndex, i - startIndex)
        Else
            Throw New Exception("Invalid JSON string")
        End If

        ' Decimal.TryParse uses the Number styles and the invariant culture, so an exponent
        ' such as "1e5" is scanned but not accepted, and the value comes back as Nothing. Every
        ' number that parses comes back as a Decimal.
        If Decimal.TryParse(valueText, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, value) Then Return value

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies spaceTabs into mult and starts the recursion at depth 0; the default 3 indents nested
    ''' dictionary entries by 3 spaces per level.
    ''' </summary>
    Function Encode(ByVal obj As Object, Optional ByVal spaceTabs As Integer = 3, Optional ByVal _urlEncode As Boolean = False) As String
        mult = spaceTabs
        urlEncodeString = _urlEncode
        Return JsonEncode(obj)
    End Function

    ''' <summary>
    ''' Here spaceTabs is the nesting depth, not a width. Nothing at the top returns an empty
    ''' string, while Nothing inside a list or dictionary is written as null.
    ''' </summary>
    Private Function JsonEncode(ByVal obj As Object, Optional ByVal spaceTabs As Integer = 0) As String
        Dim resBuilder As New System.Text.StringBuilder()

        If obj Is Nothing Then
            Return ""
        End If

        ' IList is checked first, so a List(Of Object) from Decode is written back as an array;
        ' arrays go on one line with no indentation.
        If TypeOf obj Is IList Then
            resBuilder.Append("[")
            For idx As Integer = 0 To obj.count - 1
                Dim val As Object = obj(idx)
                If val Is Nothing Then
                    resBuilder.Append("null")
                ElseIf val.GetType Is GetType(System.[String]) Then
                    resBuilder.Append(ControlChars.Quote & StripStr(CStr(val)) + ControlChars.Quote)
                ElseIf IsObject(val) Then
                    resBuilder.Append(JsonEncode(val, spaceTabs + 1))
                Else
                    resBuilder.Append(ValueToJson(val))
                End If
                ' A comma goes between elements, never after the last.
                If idx < obj.count - 1 Then
                    resBuilder.Append(",")
                End If
            Next
            resBuilder.Append("]")
        ElseIf TypeOf obj Is IDictionary Then
            resBuilder.Append("{")
            ' Each dictionary entry goes on its own line, indented by mult times the depth.
            resBuilder.AppendLine()

            Dim ord As New ArrayList

            For Each key As String In obj.keys
                ord.Add(key)
            Next


            ' Entries are written in the reverse of the dictionary's key enumeration order.
            ord.Reverse()
            Dim y As Integer = 0
            For Each key As String In ord
                resBuilder.Append(" "c, mult * spaceTabs)

                resBuilder.Append(ControlChars.Quote + StripStr(key) + ControlChars.Quote + (": "))

                If obj(key) Is Nothing Then
                    resBuilder.Append("null")
                ElseIf obj(key).GetType Is GetType(System.String) Then ' String
                    resBuilder.Append("""" +
                                      StripStr(CType(obj(key), System.String)) +
                                      """")
                ElseIf IsObject(obj(key)) Then
                    resBuilder.Append(JsonEncode(obj(key), spaceTabs + 1))
                Else
                    resBuilder.Append(ValueToJson(obj(key)))

                End If

                y = y + 1
                ' y counts written entries, so every entry but the last gets a trailing comma.
                If y < obj.count Then
                    resBuilder.Append(",")
                End If
                resBuilder.AppendLine()
            Next

            ' The closing brace uses the same indentation as this dictionary's entries.
            resBuilder.Append(" "c, mult * spaceTabs)
            resBuilder.Append("}")
        ElseIf TypeOf obj Is DataTable Then
            Dim dt As DataTable = CType(obj, DataTable)
            resBuilder.Append("[")
            For j As Integer = 0 To dt.Rows.Count - 1
                If (j > 0) Then
                    resBuilder.Append(", ")
                End If
                resBuilder.Append("{ ")
                For col As Integer = 0 To dt.Columns.Count - 1
                    If (col > 0) Then
                        resBuilder.Append(" , ")
                    End If
                    Dim val As String = ""
                    ' DBNull cells are written as null.
                    If dt.Rows(j)(col) Is DBNull.Value = False Then
                        Dim type As String = dt.Columns(col).DataType.ToString
                        ' DataType.ToString gives names like System.Int32; dropping the first 7
                        ' characters, "System.", leaves "int32" for the cases below.
                        type = type.Substring(7).ToLower
                        Dim sb As New System.Text.StringBuilder
                        Select Case type
                            Case "string", "char"
                                val = dt.Rows(j)(col).ToString
                                val = StripStr(val)
                                sb.Append(ControlChars.Quote)
                                sb.Append(val)
                                sb.Append(ControlChars.Quote)
                                val = sb.ToString
                            Case "byte", "sbyte", "uint16", "uint32", "uint64", "int16", "int32", "int64"
                                val = dt.Rows(j)(col).ToString
                            Case "decimal", "double", "single"
                                val = dt.Rows(j)(col).ToString
                                ' A decimal comma from the current culture becomes a point, e.g.
                                ' "1,5" becomes "1.5".
                                val = val.Replace(",", ".")
                                sb.Append(val)
                            Case "boolean" ' return as number
                                ' Booleans are written as the numbers 1 and 0, not true or false.
                                val = IIf(CBool(dt.Rows(j)(col)), "1", "0")
                            Case "datetime"
                                sb.Append(ControlChars.Quote)
                                sb.Append(Format(dt.Rows(j)(col), "yyyy-MM-dd HH:mm:ss"))
                                sb.Append(ControlChars.Quote)
                                val = sb.ToString
                            Case "timespan"
                                sb.Append(ControlChars.Quote)
                                Dim span As TimeSpan = CType(dt.Rows(j)(col), TimeSpan)
                                ' Days are prefixed only when positive, e.g. 1 day 2:03:04 gives
                                ' "01 02:03:04".
                                If span.Days > 0 Then
                                    sb.Append(Format(span.Days, "00 "))
                                End If
                                sb.Append(Format(span.Hours, "00") + ":")
                                sb.Append(Format(span.Minutes, "00") + ":")
                                sb.Append(Format(span.Seconds, "00"))
                                sb.Append(ControlChars.Quote)
                                val = sb.ToString
                            Case "date"
                                val = ControlChars.Quote + Format(dt.Rows(j)(col), "yyyy-MM-dd") + ControlChars.Quote
                            Case "byte[]"
                                sb.Append(ControlChars.Quote)
                                sb.Append("0x")
                                ' BitConverter gives dash-separated hex such as 0A-FF; dashes are
                                ' removed and the result lowered, giving "0x0aff".
                                sb.Append(BitConverter.ToString(CType(dt.Rows(j)(col), Byte())).Replace("-", "").ToLower)
                                sb.Append(ControlChars.Quote)
                                val = sb.ToString
                            Case Else ' unhandled types
                                val = dt.Rows(j)(col).ToString
                        End Select

                        resBuilder.Append(ControlChars.Quote + StripStr(dt.Columns(col).ColumnName) + ControlChars.Quote + (" : ") + val + " ")
                    Else
                        resBuilder.Append(ControlChars.Quote + StripStr(dt.Columns(col).ColumnName) + ControlChars.Quote + " : null")
                    End If
                Next
                resBuilder.Append(" }")
            Next
            resBuilder.Append(" ]")
        Else
            ' Other types show a message box and contribute an empty string to the output.
            MsgBox("Error: unrecognized objects")
        End If

        Return resBuilder.ToString
    End Function
    Private Function ValueToJson(ByVal val As Object) As String
        ' Booleans become lowercase JSON keywords; other values use the invariant culture, so a
        ' Decimal 1.5 is written as 1.5 whatever the locale.
        If TypeOf val Is Boolean Then Return If(CBool(val), "true", "false")
        Return Convert.ToString(val, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function IsObject(ByVal obj As Object) As Boolean
        ' These are the same three types JsonEncode writes structurally, so any of them is passed
        ' back to it.
        If TypeOf obj Is IList OrElse TypeOf obj Is IDictionary OrElse TypeOf obj Is DataTable Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Escapes text for a JSON string literal; the output holds only printable ASCII.
    ''' </summary>
    Private Function StripStr(ByVal str As String) As String
        Dim sb As New System.Text.StringBuilder()
        Dim c As Char
        For Each c In str
            If AscW(c) < 128 Then
                Select Case c
                    Case "\"
                        sb.Append("\\")
                    Case ControlChars.Quote
                        sb.Append(("\"""))
                    Case ControlChars.Cr
                        sb.Append("\r")
                    Case ControlChars.Lf
                        sb.Append("\n")
                    Case ControlChars.Tab
                        sb.Append("\t")
                    Case Else
                        If AscW(c) < 32 Then
                            sb.Append("\u" + AscW(c).ToString("x4"))
                        Else
                            sb.Append(c)
                        End If
                End Select
            Else
                sb.Append("\u" + AscW(c).ToString("x4"))
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Rewrites control and non-ASCII characters as visible escape sequences, leaving the rest
    ''' unchanged.
    ''' </summary>
    Function JSON_str(ByVal str As String) As String
        ' コントールコードを表示可能にする
        Dim ConvStr As String = "\u0000|\u0001|\u0002|\u0003|\u0004|\u0005|\u0006|\u0007|" &
                "\b|\t|\n|\u000B|\f|\r|\u000E|\u000F|\u0010|\u0011|\u0012|\u0013|\u0014|" &
                "\u0015|\u0016|\u0017|\u0018|\u0019|\u001A|\u001B|\u001C|\u001D|\u001E|\u001F"

        ' Splitting gives 32 entries, so the entry at index n is the text for code n.
        Dim Cont_uni As String() = ConvStr.Split("|"c)
        Dim Ret As New System.Text.StringBuilder()

        For idx As Integer = 0 To str.Length - 1
            ' Convert each character in the input string into a code point (Integer)
            Dim code_int As Integer = AscW(str(idx))

            If code_int >= &H20 And code_int < &HA0 Then

                Ret.Append(ChrW(code_int))

            ElseIf code_int >= &H0 And code_int < &H20 Then
                ' Find Unicode code of the control string array

                Ret.Append(Cont_uni(code_int))

            Else
                ' Convert the code point into a hexadecimal number
                Ret.Append("\u" & Right("0000" & Hex(code_int), 4))
            End If
        Next
        Return Ret.ToString
    End Function
End Class
