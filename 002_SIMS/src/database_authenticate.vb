Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports SIMS.LN

Public Partial Class Database_authenticate
	
    Public Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
	Public OK as Boolean = false
	public DBname as String = ""
	public connStr as String = ""

	Public Sub Button2Click(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	''' <summary>
	''' Both fields must be non-empty; the entered text is matched against either uname or tnum,
	''' limited to rows with roles_id below 3 and del=0, and only the first returned row's upassword
	''' is checked.
	''' </summary>
	Public Sub Button1Click(sender As Object, e As EventArgs)
		If textBox1.TextLength <1 Then
			MsgBox("Please enter username",vbOKOnly)
			Exit Sub
		End If
		If textBox2.TextLength <1 Then
			MsgBox("Please enter password",vbOKOnly)
			Exit Sub
		End If
		Dim found as Boolean = false
		Using con As TalneVel = New TalneVel(connStr)
			Try
				Dim user as String = textBox1.Text
				' Backslashes are doubled and single quotes doubled so the name sits inside the
				' quoted literal, e.g. O'Neil becomes O''Neil.
				user = user.Replace("\", "\\").Replace("'","''")
				con.SQL = String.Format("SELECT upassword FROM staff WHERE roles_id < 3 AND del=0 AND (uname='{0}' OR tnum='{0}') ;", user)
				con.InitializeCommand
				con.OpenConnection
				con.DataReader = con.Command.ExecuteReader()
				If con.DataReader.HasRows Then
					Con.DataReader.Read
                    ' Binary StrComp is an exact, case-sensitive match, so "Abc" against "abc"
                    ' does not succeed.
                    If StrComp(textBox2.Text, con.DataReader("upassword").ToString, CompareMethod.Binary) = 0 Then
						found = true
					End If
				End If
				con.DataReader.Close()
				con.CloseConnection()
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Read data error")
			End Try
		End Using
		' OK is set only on a match; the caller reads it once the form has closed.
		If found then
			OK = true
			close
		Else
			MsgBox("Invalid username or password",vbOKOnly)			
		End If
	End Sub
	
	''' <summary>
	''' Rewrites connStr so that its database key points at DBname; both fields must be set before
	''' the form loads.
	''' </summary>
	Public Sub Database_authenticateLoad(sender As Object, e As EventArgs)
		Me.BackColor = DBmodule.clor
		DBmodule.FormStyle(Me,"")
		Dim arrconn As List(Of String) = New List(Of String)
		Dim substr() As String = connStr.Split(";".ToCharArray(),StringSplitOptions.RemoveEmptyEntries)
		For i = 0 To substr.Length -1
			substr(i) = substr(i).Trim
			' Splitting into at most two parts keeps any "=" inside a value intact.
			Dim linestr() As String = substr(i).Split("=".ToCharArray(), 2)
			if linestr.Length >0 Then
				Dim ln As String = linestr(0) & "="
                ' The key match is exact and case-sensitive, so "Database=x" keeps its old value.
                If linestr(0) = "database" Then
                    ln &= DBname
                ElseIf linestr.Length >1 Then
                    ln &= linestr(1)
                End If
				arrconn.Add(ln)
			End If
		Next
		' Example: " server=a; database=x;uid=u" with DBname "y" becomes
		' "server=a;database=y;uid=u;".
		connStr = ""
		For i = 0 To arrconn.Count - 1
			connStr &= arrconn(i) & ";"
		Next
	End Sub
End Class
