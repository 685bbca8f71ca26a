' Builds PostgREST-style query URLs for a Supabase project's REST endpoint and sends them over
' HTTP. Callers chain FROM, JOIN, WHERE, LIMIT and ORDER to store query parts on the instance,
' then finish with SELECT, INSERT, UPDATE, UPSERT or DELETE, each of which calls Request. Request
' turns the stored parts into a URL, adds the key headers and returns the response body as a
' string. Stored parts stay on the instance after a request, so filters, joins and select fields
' carry over to later calls on the same object.
Imports System.Text
Imports System.Net

Public Class Supabase
    Private _project_id As String = "YOUR_PROJECT_ID"
    Private _api_key As String = "YOUR_API_KEY"
    Private _fromTable As String = ""
    Private _fields As String = ""
    Private _limit As String = ""
    Private _order As String = ""
    Private _range As String = ""
    Private _prefer As String = ""
    ''' <summary>
    ''' Filters and joins only accumulate; nothing here removes entries from these lists.
    ''' </summary>
    Private _where As List(Of String) = New List(Of String)
    Private _join As List(Of String) = New List(Of String)
    Public Sub New()
    End Sub
    Public Sub New(ByVal project_id As String, ByVal api_key As String)
        _project_id = project_id
        _api_key = api_key
    End Sub
    Public Function FROM(ByVal fromTable As String) As Supabase
        _fromTable = fromTable
        Return Me
    End Function
    Public Function JOIN(ByVal table As String, ByVal tablekey As String, Optional ByVal sel As String = "") As Supabase
        ' Builds an embedded-resource entry, e.g. JOIN("orders","id") gives "orders(id,*)", and
        ' JOIN("orders","id","total") gives "orders(id,total)".
        Dim str As String = table & "(" & tablekey & ","
        If sel.Trim = "" Then
            str &= "*"
        Else
            str &= sel
        End If
        str &= ")"
        _join.Add(str)
        Return Me
    End Function
    Public Function LIMIT(ByVal qlimit As String) As Supabase
        _limit = qlimit
        Return Me
    End Function
    Public Function ORDER(ByVal qorder As String) As Supabase
        _order = qorder
        Return Me
    End Function
    Public Function WHERE(ByVal column As String, ByVal value As String) As Supabase
        ' Only the value is encoded, not the column, e.g. WHERE("name","a b") stores
        ' "name=eq.a%20b".
        _where.Add(column & "=eq." & UrlEncode(value))
        Return Me
    End Function
    Public Function UrlEncode(ByVal value As String) As String
        ' Null or empty input is returned unchanged.
        If String.IsNullOrEmpty(value) Then
            Return value
        End If

        Dim stringBuilder As StringBuilder = New StringBuilder()
        Dim c As Char
        Dim high As String = ""

        For Each c In value
            If IsUrlSafeChar(c) Then
                stringBuilder.Append(c)
            Else
                ' Other characters become "%" plus the two-digit hex of each UTF-8 byte, e.g. a
                ' space gives "%20".
                If Char.IsHighSurrogate(c) Then
                    ' A high surrogate is held back so that it and the following low surrogate are
                    ' encoded together as one four-byte UTF-8 sequence.
                    high = c
                Else
                    For Each b As Byte In Encoding.UTF8.GetBytes(high & c)
                        stringBuilder.Append("%")
                        ' Conversion.Hex gives uppercase digits without padding, so byte 10 gives
                        ' "A", which is padded to "0A".
                        stringBuilder.Append(Conversion.Hex(b).PadLeft(2, "0"c))
                    Next
                    high = ""
                End If
            End If
        Next

        Return stringBuilder.ToString()
    End Function
    Private Function IsUrlSafeChar(ByVal ch As Char) As Boolean
        ' ASCII letters, digits and the symbols below are copied as they are; everything else is
        ' percent-encoded.
        If (ch >= "a"c) AndAlso (ch <= "z"c) OrElse
            (ch >= "A"c) AndAlso (ch <= "Z"c) OrElse
            (ch >= "0"c AndAlso ch <= "9"c) Then Return True
        Select Case ch
            Case "-"c, "_"c, "."c, "!"c, "*"c, "("c, ")"c
                Return True
        End Select

        Return False
    End Function
    Public Function [SELECT](Optional ByVal fields As String = "*") As String
        _fields = fields.Trim
        Return Request("GET")
    End Function
    Public Function INSERT(ByVal jsonStr As String) As String
        Return Request("POST", jsonStr)
    End Function
    Public Function UPDATE(ByVal jsonStr As String) As String
        Return Request("PATCH", jsonStr)
    End Function
    Public Function UPSERT(ByVal jsonStr As String) As String
        ' The Prefer header asks the server to merge rows that collide on a key. It is set for
        ' this one request only, and Finally clears it even if Request throws.
        _prefer = "resolution=merge-duplicates"
        Try
            Return Request("POST", jsonStr)
        Finally
            _prefer = ""
        End Try
    End Function
    Public Function DELETE() As String
        Return Request("DELETE")
    End Function
    Public Function Request(ByVal method As String, Optional ByVal data As String = "") As String
        Dim rval As String = ""

        'check table
        Dim url As String = String.Format("https://{0}.supabase.co/rest/v1/", _project_id)
        If _fromTable.Trim = "" Then
            ' A blank table name stops the request before any network call.
            Throw New Exception("The table is not defined")
        End If

        'add table
        url &= _fromTable & "?"

        'add selection
        If _fields <> "" Then url &= "&select=" & _fields

        'join
        If _join.Count > 0 Then
            ' Join entries are added to the select list, e.g. "&select=*,orders(id,*)".
            url &= "," & String.Join(",", _join.ToArray)
        End If

        'add conditions
        If _where.Count > 0 Then
            url &= "&" & String.Join("&", _where.ToArray)
        End If

        'add limit
        If _limit.Trim <> "" Then
            url &= "&limit=" & _limit
        End If

        'add order
        If _order.Trim <> "" Then
            url &= "&order=" & _order
        End If

        Using client = New WebClient()
            client.Encoding = Encoding.UTF8
            client.Headers("Content-Type") = "application/json"
            If _prefer <> "" Then
                client.Headers("Prefer") = _prefer
            End If
            client.Headers("apikey") = _api_key
            client.Headers("Authorization") = "Bearer " & _api_key
            If _range.Trim <> "" Then
                client.Headers("Range") = _range
            End If

            'ssl
            Try
                ' This sets the protocol for the whole process, and any failure here is ignored.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Catch ex As Exception

            End Try
            'process
            If method.ToUpper = "GET" Then
                ' GET sends no body. Every other verb uploads the data string, which is empty for
                ' DELETE.
                rval = client.DownloadString(url)
            Else
                rval = client.UploadString(url, method.ToUpper, data)
            End If
        End Using

        Return rval
    End Function


End Class
