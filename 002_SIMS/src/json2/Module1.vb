' Decodes JSON text into jObject and jArray values and formats values back as text, using
' module-level state shared by every call. JsonDecode stores the input, clears the token list and
' resets the cursor. Tokenize then splits the text into string, value and punctuation tokens, and
' ParseJson walks them by recursive descent through getObject. NextToken moves the shared cursor i
' and sets curToken, which getObject reads and consumes. Many problems are only reported in
' message boxes, while thrown exceptions reach JsonDecode, which then returns Nothing.
Imports System.Text

Namespace json2
Module Module1

    ''' <summary>
    ''' Token kinds: quoted text, bare values such as numbers, booleans and null, and the structural
    ''' characters.
    ''' </summary>
    Public Enum etoken
        value_string
        value_value
        value_punc
    End Enum
    ''' <summary>
    ''' Position is the character index in JsonStr where the token starts, or -1 for the
    ''' end-of-input token made by NextToken.
    ''' </summary>
    Public Class Token
        Public type As etoken
        Public value As Object
        Public Position As Integer
    End Class


    Dim JsonStr As String
    Private curToken As Token


    ''' <summary>
    ''' Index of the next token NextToken hands out; JsonDecode resets it to 0 before each decode.
    ''' </summary>
    Private i As Integer = 0
    Dim tokens As New List(Of Token)

    ''' <summary>
    ''' Past the last token, curToken becomes a fresh token with an empty value and Position -1, so
    ''' callers get a non-Nothing token that matches no punctuation.
    ''' </summary>
    Public Sub NextToken()
        If (i < tokens.Count) Then
            curToken = tokens(i)
            i = i + 1
        Else
            Dim t As New Token()
            t.value = ""
            t.Position = -1
            curToken = t
        End If
    End Sub

    ''' <summary>
    ''' Characters that can start a bare value: digits, '.', '-' and the first letters of true,
    ''' false and null.
    ''' </summary>
    Dim valueChars As String = "0123456789.-tfn"
    Dim puncChars As String = "{}[]:,"

    ''' <summary>
    ''' Appends to the shared tokens list, leaving j on each token's last character so the single
    ''' increment at the loop end moves past it.
    ''' </summary>
    Sub Tokenize()
        Try

            Dim j As Integer = 0
            While j < JsonStr.Length
                ' Skips tab, LF, CR and space between tokens.
                While j < JsonStr.Length
                    Select Case JsonStr(j)
                        Case vbTab, vbLf, vbCr, Chr(32)
                            j = j + 1
                        Case Else
                            Exit While
                    End Select
                End While
                ' Only trailing whitespace remains, so tokenizing ends.
                If j >= JsonStr.Length Then Exit Try
                Dim tok As New Token
                tok.Position = j
                Dim sb As New StringBuilder
                ' A backslash outside quotes becomes a one-character value token holding the
                ' decoded escape.
                If JsonStr(j) = "\" Then
                    j = j + 1
                    Select Case LCase(JsonStr(j))
                        Case """", "'", "\", "/"
                            sb.Append(JsonStr(j))
                        Case "b"
                            sb.Append(vbBack)
                        Case "f"
                            sb.Append(vbFormFeed)
                        Case "n"
                            sb.Append(vbLf)
                        Case "r"
                            sb.Append(vbCr)
                        Case "t"
                            sb.Append(vbTab)
                        Case "u"
                            Dim hex As String = ""
                            If j + 4 < JsonStr.Length Then
                                hex = JsonStr.Substring(j + 1, 4)
                                j = j + 4
                                sb.Append(ChrW(Val("&h" & hex)))
                            End If
                    End Select
                    tok.value = sb.ToString
                    tok.type = etoken.value_value
                    tokens.Add(tok)
                Else
                    Select Case JsonStr(j).ToString.ToLower
                        ' Either quote character opens a string that ends at the same character
                        ' unless preceded by a backslash; escapes are kept raw here and decoded
                        ' later in getObject.
                        Case """", "'"
                            Dim ch As Char = JsonStr(j)
                            j = j + 1
                            While j < JsonStr.Length
                                If JsonStr(j - 1) <> "\" And ch = JsonStr(j) Then Exit While
                                sb.Append(JsonStr(j))
                                j = j + 1
                            End While
                            tok.value = sb.ToString
                            tok.type = etoken.value_string
                            tokens.Add(tok)
                        Case "[", "]", "{", "}", ":", ","
                            sb.Append(JsonStr(j))
                            tok.value = sb.ToString
                            tok.type = etoken.value_punc
                            tokens.Add(tok)
                        Case Else
                            If ValueChars.Contains(JsonStr(j)) Then
                                ' After a valid first character, letters are also taken, so
                                ' "true," collects "true" and stops at the comma.
                                While j < JsonStr.Length AndAlso (ValueChars.Contains(JsonStr(j)) OrElse Char.IsLetter(JsonStr(j)))
                                    sb.Append(JsonStr(j))
                                    j = j + 1
                                End While
                                j = j - 1
                                ' true and false become Booleans, null stays the text "null", and
                                ' anything else must parse as a Decimal.
                                Select Case sb.ToString.ToLower
                                    Case "true"
                                        tok.value = True
                                    Case "false"
                                        tok.value = False
                                    Case "null"
                                        tok.value = "null"
                                    Case Else
                                        Try
                                            tok.value = Decimal.Parse(sb.ToString)
                                        Catch ex As Exception
                                            MessageBox.Show(sb.ToString & " at position " & tok.Position & vbCrLf & ex.Message, "Number decode error")
                                        End Try
                                End Select
                                tok.type = etoken.value_value
                                tokens.Add(tok)
                            Else
                                Throw New Exception("Upexpected character '" & JsonStr(j) & "' " & "at position " & tok.Position)
                            End If
                    End Select
                End If
                j = j + 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "Tokenizer Error")
        End Try
        Dim sbtok As New StringBuilder


        For i As Integer = 0 To tokens.Count - 1
            sbtok.AppendLine(tokens(i).value.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Formats one value: Nothing as NULL, dates quoted in yyyy-MM-ddTHH:mm:ss form, strings
    ''' escaped and quoted (a tab becomes \t), Booleans as TRUE or FALSE, other values by ToString.
    ''' </summary>
    Function ObjectToString(ByVal o As Object) As String
        If o Is Nothing Then Return "NULL"
        If TypeOf (o) Is Date Then
            Return """" & Format(o, "yyyy-MM-ddTHH:mm:ss") & """"
        End If
        If TypeOf (o) Is String Then
            Dim s As String = o.ToString
            s = s.Replace("\", "\\")
            s = s.Replace("""", "\""")
            s = s.Replace("\", "\\")
            s = s.Replace("/", "\/")
            s = s.Replace(vbCrLf, "\r\n")
            s = s.Replace(vbLf, "\n")
            s = s.Replace(vbCr, "\r")
            s = s.Replace(vbTab, "\t")
            Return """" & s & """"
        End If
        If TypeOf (o) Is Boolean Then
            Return IIf(o = True, "TRUE", "FALSE")
        End If
        Return o.ToString
    End Function
    ''' <summary>
    ''' Only jArray and jObject are accepted; anything else shows a message and yields an empty
    ''' string.
    ''' </summary>
    Function JsonEncode(ByVal o As Object) As String
        If TypeOf (o) Is jArray Then
            Return o.ToString
        ElseIf TypeOf (o) Is jObject Then
            Return o.ToString
        Else
            MessageBox.Show("Unknown Objects")
        End If
        Return ""
    End Function


    Function JsonDecode(ByVal str As String) As Object
        Try
            JsonStr = str
            ' Clearing the list and resetting i must happen before Tokenize, or tokens from an
            ' earlier call would be parsed again.
            tokens.Clear()
            i = 0
            Tokenize()
            Return Parsejson()
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace, "JsonDecode Error")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The first token must be "{" or "["; otherwise the user is told and Nothing is returned.
    ''' </summary>
    Function ParseJson() As Object
        ParseJson = Nothing
        NextToken()
        If (curToken IsNot Nothing) Then
            If (curToken.value = "{" Or curToken.value = "[") Then
                ParseJson = getObject()
            Else
                MessageBox.Show("Invalid JSON file")
            End If
        End If
    End Function

    ''' <summary>
    ''' Expects curToken to be the first token of a value and leaves curToken on that value's last
    ''' token, so callers call NextToken to see what follows.
    ''' </summary>
    Function getObject() As Object
        getObject = Nothing
        If (curToken Is Nothing) Then Exit Function
        If (curToken.value.ToString() = "{") Then
            Dim o As jObject = New jObject
' Each member is a name token, ":", then a value parsed recursively; "," repeats the loop. A
' missing ":" throws, while a missing "}" is only reported and the object is still returned.
Getobjectmember:
            NextToken()
            Dim nam As String = curToken.value
            NextToken()
            If (curToken.value.ToString() <> ":") Then
                Throw New Exception("':' expected to be string: '" & curToken.value.ToString() & "' supplied at position " & curToken.Position)
            End If
            NextToken()
            o.Add(nam, getObject())
            NextToken()
            If (curToken.value.ToString() = ",") Then GoTo Getobjectmember
            If (curToken.value.ToString() = "}") Then
            Else
                MessageBox.Show("'}' Token expected but '" & curToken.value & "' found at position " & curToken.Position)
            End If
            getObject = o
        ElseIf (curToken.value.ToString() = "[") Then
            Dim jarr As jArray = New jArray()
' Elements are parsed recursively until a token other than "," follows; a missing "]" is only
' reported.
GetarrMember:
            NextToken()
            jarr.Add(getObject())
            NextToken()
            If (curToken.value IsNot Nothing AndAlso curToken.value.ToString() = ",") Then GoTo GetarrMember
            If (curToken.value.ToString() = "]") Then
            Else
                MessageBox.Show("']' Token expected at position " & curToken.Position)
            End If
            getObject = jarr
        ElseIf (curToken.type = etoken.value_string Or curToken.type = etoken.value_string Or curToken.type = etoken.value_value) Then
            Dim v As Object = Nothing
            Dim datex As Date = DateTime.Now
            Dim numberD As Decimal = 0
            Try
                Dim formatsp() As String = New String() {"yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss"}
                ' The tokenizer's Boolean True yields "true" after ToString and lowercasing, so it
                ' lands in the same branch as quoted "true".
                If curToken.value.ToString.ToLower = "null" Then
                    v = Nothing
                Else
                    If curToken.value.ToString.ToLower = "true" Then
                        v = True
                    Else
                        If curToken.value.ToString.ToLower = "false" Then
                            v = False
                        Else
                            If Date.TryParse(curToken.value.ToString, datex) Then
                                v = datex
                            Else
                                If Decimal.TryParse(curToken.value.ToString, numberD) Then
                                    v = numberD
                                Else
                                    ' Turns the escape sequences the tokenizer left raw in quoted
                                    ' text back into the characters they stand for.
                                    Dim s As String = curToken.value.ToString
                                    s = s.Replace("\t", vbTab)
                                    s = s.Replace("\r\n", vbCrLf)
                                    s = s.Replace("\r", vbCr)
                                    s = s.Replace("\n", vbLf)
                                    s = s.Replace("\/", "/")
                                    s = s.Replace("\\", "\")
                                    s = s.Replace("\""", """")
                                    s = s.Replace("\\", "\")
                                    v = s
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            getObject = v
        Else

            ' Punctuation in a value position, such as a stray "}", is reported and the member
            ' gets Nothing.
            MsgBox("Unexpected token '" & curToken.value & "' [" & curToken.type.ToString() & "] at " & curToken.Position)
        End If
    End Function


End Module
End Namespace
