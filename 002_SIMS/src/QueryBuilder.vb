Imports System.Collections.Generic

Public Class SelectQuery
	Public fields As New List(Of String)
	Public Table As String = ""
	Public Where As String = ""
	Public Sub New(tble As String)
		Table = tble
	End Sub
	''' <summary>
	''' Splits on commas, trims each part and appends it without clearing earlier fields. Empty
	''' parts stay as empty strings: "a, ,b" gives "a", "", "b".
	''' </summary>
	Public Sub Fields2List(flds As String)
		dim s() as string = flds.split(",")
		For i As Integer = 0 To s.length - 1 
			fields.add(s(i).trim())
		Next
	End Sub
	''' <summary>
	''' Joins the fields with commas, or uses "*" when there are none. For example, id and name give
	''' "id,name". These go into a JSON object along with the action, table and where values.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim cmd As SIMS.json2.jObject = New SIMS.json2.jObject
		cmd.add("action", "select")
		Dim f as String = ""
		If fields.Count = 0 Then
			f &= "*"
		Else
			For i As Integer = 0 To fields.count-1
				If i > 0 Then
					f &= ","
				End If
				f &= fields(i)
			Next
		End If
		cmd.add("fields", f)
		cmd.add("table", Table)
		cmd.add("where", Where)
		Dim s as String = cmd.tostring()
	    Return s
	End Function
	
	''' <summary>
	''' Carries the same keys and values as ToString, but as a Hashtable instead of JSON text.
	''' </summary>
	Public Function getHashtable() As Hashtable
		Dim hash as new Hashtable
		hash.add("action", "select")
		Dim f as String = ""
		If fields.Count = 0 Then
			f &= "*"
		Else
			For i As Integer = 0 To fields.count-1
				If i > 0 Then
					f &= ","
				End If
				f &= fields(i)
			Next
		End If
		hash.add("fields", f)
		hash.add("table", Table)
		hash.add("where", Where)
		Return hash
	End Function
End Class

Public Class UpdateQuery
	Public Table As String = ""
	Public data As New Hashtable
	Public Where As String = ""
	Public Sub New(tble As String)
		Table = tble
	End Sub
	Public Function getHashtable() As Hashtable
		Dim hash as new Hashtable
		hash.add("action", "update")
		Dim d as String = ""
		Dim i as Integer = 0
		For each key as string in data.keys
			If i > 0 Then
				d &= ","
			End If
			d &= key & " : " & data(key)
			i+=1
		Next
		d &= ""
		' The data Hashtable is sent as a JSON string produced by json.Encode, not as a nested
		' table.
		hash.add("data", new json().encode(data,3))
		hash.add("table", Table)
		hash.add("where", Where)
		Return hash
	End Function
	
End Class

Public Class InsertQuery
	Public Table As String = ""
	Public data As New Hashtable
	''' <summary>
	''' Passed through unchanged under the "update" key; it stays empty unless the caller sets it.
	''' </summary>
	Public update As String = ""
	
	Public Sub New(tble As String)
		Table = tble
	End Sub
	Public Function getHashtable() As Hashtable
		Dim hash As New Hashtable
		hash.add("action", "insert")
		Dim d as String = ""
		Dim i as Integer = 0
		For each key as string in data.keys
			If i > 0 Then
				d &= ","
			End If
			d &= key & " : " & data(key)
			i+=1
		Next
		Dim J as New json()
		' As in UpdateQuery, the column values travel as one JSON-encoded string.
		hash.add("data", J.Encode(data,3))
		hash.add("table", Table)
		hash.add("update", update)
		Return hash
	End Function
End Class

Public Class DeleteQuery
	Public Table As String = ""
	Public Where As String = ""
	Public Sub New(tble As String)
		Table = tble
	End Sub
	Public Function getHashtable() As Hashtable
		Dim hash As New Hashtable
		hash.add("action", "delete")
		hash.add("table", Table)
		' Where is sent as-is, including when it is an empty string.
		hash.add("where", Where)
		Return hash
	End Function
End Class
