Option Explicit On

Namespace json2
Public Class jArray
	Inherits List(Of Object)

	Public Overrides Function ToString() As String
		Dim i As Int64
		Dim l As New System.Text.StringBuilder

		i = 0
		l.AppendLine("[")
		For i = 0 To Count - 1
			If i > 0 Then
				l.AppendLine(",")
			End If
			Dim item As Object = Me(CInt(i))
			If TypeOf (item) Is jArray Or TypeOf (item) Is jObject Then
				l.Append(item.ToString)
			Else
				l.Append(ObjectToString(item))
			End If

		Next
		' An empty list writes the opening line and then "]".
		If Me.Count = 0 Then
			l.Append("]")
		Else
			l.AppendLine("]")
		End If
		Return l.ToString
	End Function
End Class
Public Class jObject


	Inherits Hashtable

	Public Overrides Function ToString() As String
		Dim i As Int64
		Dim l As New System.Text.StringBuilder

		i = 0
		l.AppendLine("{")
		' Keys are cast to String, and the order is the Hashtable's enumeration order.
		For Each keyy As String In Me.Keys
			If i > 0 Then
				l.AppendLine(",")
			End If
			l.Append("""" & keyy.ToString & """:")
			Dim item As Object = Me(keyy)
			If TypeOf (item) Is jArray Or TypeOf (item) Is jObject Then
				l.Append(item.ToString)
			Else
				l.Append(ObjectToString(item))
			End If
			i += 1
		Next

		If i = 0 Then
			l.Append("}")
		Else
			l.AppendLine("}")
		End If
		Return l.ToString
	End Function

End Class
End Namespace

Public Class json
	' This enumeration keeps the token type
	Public Enum etoken
		value_string
		value_value ' Either integer or decimal.
		value_punc
	End Enum

	Public Class Token
		Public type As etoken
		Public value As String
	End Class

	Dim i As Integer = 0 ' used for tokens
	Dim JsonStr As String ' Json source string
	Dim tokens As New List(Of Token) ' Used to store each token.
	Dim curToken As Token ' Used for current token
	Dim valueChars As String = "0123456789.-tfn"
	Dim puncChars As String = "{}[]:," ' includes : and , but only in punc tokens.
	Dim mult As Integer

	Sub NextToken()
		If i < tokens.Count Then
			curToken = tokens(i)
			i += 1
		Else
			curToken = Nothing
		End If
	End Sub

	Sub Flatten()
		' The first procedure must be to flatten out the json string into tokens.
		Dim i As Integer
		Dim inString As Boolean = False ' Used to find the start of a string.
		Dim inValue As Boolean = False ' Used to find start of an integer or decimal
		Dim fltStr As String
		Dim tokx As Token
		Dim lexStr As New System.Text.StringBuilder
		For i = 0 To JsonStr.Length - 1
			' This reads the next character in the JsonStr and handles
			' any escape sequences (inside Json strings)
			If inString Then
				If JsonStr(i) = "\" Then
					' Next character is either an escape sequence or invalid
					i += 1
					Select Case LCase(JsonStr(i))
						Case """" : lexStr.Append(JsonStr(i))
						Case "\" : lexStr.Append("\")
						Case "/" : lexStr.Append("/")
						Case "b" : lexStr.Append(vbBack)
						Case "f" : lexStr.Append(vbFormFeed)
						' AppendLine adds Environment.NewLine, not a single line feed.
						Case "n" : lexStr.AppendLine()
						Case "r" : lexStr.Append(vbCr)
						Case "t" : lexStr.Append(vbTab) ' Horizontal Tab
						' The four hex digits that follow the "u" are read as one character.
						Case "u"
							lexStr.Append(ChrW(Convert.ToInt32(JsonStr.Substring(i + 1, 4), 16)))
							i += 4
					End Select
				ElseIf JsonStr(i) = """" Then
					' End of the string
					inString = False
					tokx = New Token
					tokx.type = etoken.value_string
					tokx.value = lexStr.ToString
					tokens.Add(tokx)
					lexStr = New System.Text.StringBuilder
				Else
					lexStr.Append(JsonStr(i)) ' Add next normal character
				End If
			ElseIf inValue Then
				' Try to read the value
				If puncChars.Contains(JsonStr(i)) Then
					inValue = False
					' Add a value to the list
					Dim valu As Token = New Token
					valu.type = etoken.value_value
					valu.value = Trim(lexStr.ToString)
					tokens.Add(valu)
					lexStr = New System.Text.StringBuilder
					' Steps back one character so the punctuation that ended the value is read
					' again and emitted as its own token. A value token is only emitted when a
					' punctuation character follows it.
					i -= 1 ' This pushes the reading back by 1
				Else
					lexStr.Append(JsonStr(i)) ' Add next normal character
				End If
			Else
				If JsonStr(i) = """" Then

					inString = True
				ElseIf valueChars.Contains(JsonStr(i)) Then
					lexStr.Append(JsonStr(i))
					inValue = True
				ElseIf puncChars.Contains(JsonStr(i)) Then
					Dim pall As New Token
					pall.type = etoken.value_punc
					pall.value = JsonStr(i).ToString
					tokens.Add(pall)

				End If
				' Otherwise just ignore whitespace
			End If
		Next

		fltStr = ""
		For i = 0 To tokens.Count - 1
			fltStr &= tokens(i).value & vbCrLf
		Next


		' Primes curToken with the first token so that ParseJson starts on it.
		NextToken()

	End Sub

	Function Decode(str As String) As Object
		Try
			JsonStr = str
			tokens.Clear()
			i = 0

			Flatten()

			' Only exceptions that escape the parse give Nothing. Errors inside GetList and
			' GetHash are caught there and return partial results.
			Return ParseJson()
		Catch ex As Exception
			Return Nothing

		End Try

	End Function

	Function ParseJson() As Object
		Dim rtn As Object = Nothing, jsn As Object = Nothing
		Dim punc As String, kvp As String
		' Tokens before the first "{" or "[" are skipped.
		Do While Not curToken Is Nothing
			If curToken.type = etoken.value_punc Then
				punc = curToken.value
				Select Case punc
					Case "{" : Return GetHash()
					Case "[" : Return GetList()
					Case "}", "]"
						MsgBox("return")
						Return rtn
				End Select
			End If
			NextToken()
		Loop
		MessageBox.Show(curToken.value, "Error termination")
		Return rtn
	End Function


	Function GetList() As Object
		Dim lst As New ArrayList
		Try

			Do
				NextToken()
				' Only ArrayList values now allowed: string, value and punc
				Select Case curToken.type
					Case Is = etoken.value_string : lst.Add(curToken.value)
					Case Is = etoken.value_value : lst.Add(ParseValue(curToken.value))
					Case Is = etoken.value_punc
						' Here we expect {, [ for parsing or ] as termination
						Select Case curToken.value
							Case "{"
								' When the nested parse returns, curToken is on the nested closing
								' bracket. The NextToken below then moves on to the separator.
								lst.Add(ParseJson)
								' The {obj} should be terminated with a }, so after parsing the sub-object
								' we expect to hence have a }
								If curToken.value <> "}" Then
									MsgBox("'}' Expected but '" & curToken.value & "' supplied")
								End If
							Case "["
								lst.Add(ParseJson)
								' The [ should be terminated with a ], so after parsing the sub-list
								' we expect to hence have a ]
								If curToken.value <> "]" Then
									MsgBox("']' Expected but '" & curToken.value & "' supplied")
								End If
							Case "]" : Exit Try
							Case Else
								MessageBox.Show(curToken.value, "Wrong token")

						End Select
				End Select
				NextToken()
				' Expecting , for further elements in the list or ] for termination of list.
			Loop Until curToken.type <> etoken.value_punc OrElse curToken.value <> ","
		Catch ex As Exception
			' Reached when the input ends inside a list: curToken becomes Nothing and reading its
			' type throws.
			MessageBox.Show(ex.Message, "Error parsing arralist")
			Throw

		End Try
		Return lst
	End Function

	Function GetHash() As Object
		Dim hsh As New Hashtable
		Dim key As String = ""
		Dim punc As String
		Dim kvp As String

		Try

			Do
				' On the first pass this skips the "{"; on later passes it skips the ",". For "{}"
				' the "}" ends the loop and an empty table is returned
				' with curToken still on "}".
				NextToken() ' Skip the {
				If curToken.type = etoken.value_string Then
					key = curToken.value
				ElseIf hsh.Count = 0 AndAlso curToken.type = etoken.value_punc AndAlso curToken.value = "}" Then
					Exit Try
				Else
					' key must be string
					Throw New Exception("Key expected to be string: '" & 0 & "' supplied.")
				End If
				NextToken()

				If Not (curToken.type = etoken.value_punc And curToken.value = ":") Then
					' key must be followed by :
					Throw New Exception("':' expected to be string: '" & 0 & "' supplied.")
				End If
				NextToken()

				Select Case curToken.type
					Case Is = etoken.value_string
						' Hashtable.Add throws on a duplicate key. The Catch below passes it on
						' to the caller.
						hsh.Add(key, curToken.value)
					Case Is = etoken.value_value
						hsh.Add(key, ParseValue(curToken.value))
					Case Is = etoken.value_punc
						Select Case curToken.value
							Case "{"
								hsh.Add(key, ParseJson)
								If curToken.value <> "}" Then
									MsgBox("'}' Expected but '" & curToken.value & "' supplied")
								End If
							Case "["
								hsh.Add(key, ParseJson)
								If curToken.value <> "]" Then
									MsgBox("']' Expected but '" & curToken.value & "' supplied")
								End If
							Case "}" : Exit Try
							Case Else
								MsgBox("Unexpected token '" & curToken.value & "'")
						End Select
				End Select
				NextToken()
				' AT this point we expect , if comma then carry on but if none and next is not } then
				' throw error.
			Loop Until curToken.type <> etoken.value_punc OrElse curToken.value <> ","
		Catch ex As Exception
			Throw
		End Try
		Return hsh
	End Function

	Function ParseValue(str As String) As Object
		Dim dec As Decimal
		Dim rtn As Object = Nothing
		Dim bol As Boolean

		' The Double result is converted into the Decimal variable, so numbers come back as
		' Decimal. Words starting with t, f or n reach this method whole and are matched
		' case-insensitively.
		If Double.TryParse(str, System.Globalization.NumberStyles.Float Or System.Globalization.NumberStyles.AllowThousands, System.Globalization.CultureInfo.InvariantCulture, dec) Then
			rtn = dec
		ElseIf str.ToLower = "null" Then
			rtn = Nothing
		Else
			If Boolean.TryParse(str, bol) Then
				rtn = bol
			Else
				Throw New Exception("Unrecognized object: " & str)
			End If
		End If

		Return rtn

	End Function


	Function Encode(obj As Object, Optional spaceTabs As Integer = 3) As String
		' 3 spaces is used as a tab but this can be adjusted by user.
		mult = spaceTabs
		Return JsonEncode(obj)

	End Function

	Function JsonEncode(obj As Object, Optional spaceTabs As Integer = 0) As String
		' ByVal spaceTabs tells how many spaces to indent the code by so can handle multi-levels of
		' objects and lists.
		Dim jsonstr As New System.Text.StringBuilder, item As Object, i As Integer, key As String, keys As ArrayList

		If obj Is Nothing Then
			Return jsonstr.ToString
		End If

		' Only exact ArrayList or Hashtable types match; subclasses such as jArray and jObject
		' fall to the error branch.
		If TypeOf obj Is Array Or obj.GetType Is GetType(ArrayList) Then
			jsonstr.Append("[")
			For i = 0 To CType(obj, ICollection).Count - 1
				item = obj(i)
				' If item is not an object then generate a string.
				If item Is Nothing Then
					jsonstr.Append("null")
				ElseIf item.GetType Is GetType(String) Then
					jsonstr.Append("""" & StripStr(CStr(item)) & """")
				ElseIf IsObject(item) Then
					' If item is in turn an array or hashtable then process that
					jsonstr.Append(JsonEncode(item, spaceTabs + 1)) ' move the object over by mult spaces
				Else
					jsonstr.Append(If(TypeOf item Is Boolean, LCase(item.ToString), item.ToString))
				End If
				' If not last element then add comma to separate items.
				If i < CType(obj, ICollection).Count - 1 Then
					jsonstr.Append(",")
				End If
			Next
			jsonstr.Append("]")
		ElseIf obj.GetType Is GetType(Hashtable) Then
			jsonstr.Append("{")
			jsonstr.AppendLine()
			keys = New ArrayList
			For Each key In obj.keys
				keys.Add(key)
			Next
			' Output key order is the Hashtable's enumeration order reversed, not the order in
			' which the keys were read.
			keys.Reverse()

			i = 0
			For Each key In keys
				' Indent is mult spaces per nesting level, and top-level keys get none. With
				' Encode(obj, 4), an object two levels down writes its keys and closing brace
				' after 8 spaces. Lists stay on one line.
				jsonstr.Append(" "c, mult * spaceTabs)
				jsonstr.Append("""" & key & """: ")
				If obj(key) Is Nothing Then
					jsonstr.Append("null")
				ElseIf obj(key).GetType Is GetType(String) Then
					jsonstr.Append("""" & StripStr(obj(key)) & """")
				ElseIf IsObject(obj(key)) Then
					' If item is in turn an array or hashtable then process that
					jsonstr.Append(JsonEncode(obj(key), spaceTabs + 1)) ' move the object over by mult spaces
				Else
					jsonstr.Append(If(TypeOf obj(key) Is Boolean, LCase(obj(key).ToString), obj(key).ToString))
				End If
				i += 1
				' Puts a comma after every pair except the last.
				If i < obj.count Then
					jsonstr.Append(",")
				End If
				jsonstr.AppendLine()
			Next
			jsonstr.Append(" "c, mult * spaceTabs)
			jsonstr.Append("}")
		Else
			MsgBox("Error: unrecognized objects")
		End If

		Return jsonstr.ToString
	End Function

	Public Function StripStr(str As String) As String
		' This converts each string so that characters can be escaped and also that characters are converted to hex if outside unicode 0 - 160
		str = str.Replace("\", "\\")
		str = str.Replace("""", "\""")

		Return JSON_str(str)
	End Function
	Public Function IsObject(obj As Object) As Boolean

		If TypeOf obj Is Array Or obj.GetType Is GetType(ArrayList) Or obj.GetType Is GetType(Hashtable) Then
			Return True
		Else
			Return False
		End If

	End Function

	Function JSON_str(str As String) As String
		Dim ctrlChr() As String, i As Integer, sb As System.Text.StringBuilder, chr As Integer

		' JSON escapes strings but just the characters below can be escaped it seems the rest of non
		' UNICODE characters can be passed through \u notation.

		Dim ctrl As String = "\u0000|\u0001|\u0002|\u0003|\u0004|\u0005|\u0006|\u0007|\b|\t|\n|\u000B|\f|\r|\u000E|\u000F|" &
			"\u0010|\u0011|\u0012|\u0013|\u0014|\u0015|\u0016|\u0017|\u0018|\u0019|\u001A|\u001B|\u001C|\u001D|\u001E|\u001F"

		ctrlChr = ctrl.Split("|"c)

		sb = New System.Text.StringBuilder

		For i = 0 To str.Length - 1
			chr = AscW(str(i)) ' Returns the charCode for the current character
			If chr >= 32 And chr < 160 Then ' If Not a control character then write the character normally
				sb.Append(ChrW(chr))
			ElseIf chr >= 0 And chr < 32 Then ' If a control character, get its ctrlChr escape sequence
				' The table index equals the character code, so code 9 gives "\t".
				sb.Append(ctrlChr(chr))
			Else
				' Otherwise encode it in a \u0000 format.
				sb.Append("\u" & Strings.Right("0000" & Hex(chr), 4))

			End If
		Next i
		Return sb.ToString

	End Function


End Class
