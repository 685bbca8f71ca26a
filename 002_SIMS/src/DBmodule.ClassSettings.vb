' Per-class settings are stored as columns of the classes table, and one function serves each
' setting: omitting the value reads it, and passing one writes it. Each setting function first
' adds its column if the structure check reports it missing, so the first call against an older
' database also upgrades the schema. Reads fall back to a default when the row is absent or the
' query fails, while writes run in a transaction. Small helpers for a text dialog, a base-33 code
' and an installer version stamp are also included.
Imports MySql.Data.MySqlClient

Partial Module DBmodule


    ''' <summary>
    ''' The write path leaves ret untouched, so it returns the initial False rather than the stored
    ''' value.
    ''' </summary>
    Public Function GradesInMastersheet(cls As Int32, Optional vals As Object = Nothing) As Boolean
        Dim ret As Boolean = False
        If Not DB_Structure.TableExists("classes", "marksheetgrades", "") Then
            Dim s As String = "ALTER TABLE classes ADD COLUMN `marksheetgrades` TINYINT(1) NOT NULL DEFAULT 0;"
            DB_Structure.DBSQL(s, "", True)
        End If
        If vals Is Nothing Then
            'Testing for the setting being Nothing
            Using L As New TalneVel
                Try
                    L.SQL = "SELECT marksheetgrades FROM classes WHERE id=" & cls
                    L.InitializeCommand()
                    L.OpenConnection()
                    L.DataReader = L.Command.ExecuteReader
                    If L.DataReader.HasRows Then
                        L.DataReader.Read()
                        ' A class id with no row leaves ret at False, and a read failure is
                        ' swallowed and also yields False.
                        ret = L.DataReader.Item("marksheetgrades")
                    End If
                    L.DataReader.Close()
                    L.CloseConnection()
                Catch ex As Exception

                End Try
            End Using
        Else
            Using L As New TalneVel
                Try
                    L.InitializeTransaction()
                    L.Command.CommandText = "UPDATE classes SET marksheetgrades=@1 WHERE id=" & cls & ";"
                    ' vals is bound as a Bit parameter, while the class id is placed straight into
                    ' the command text.
                    L.AddParameter("@1", MySqlDbType.Bit, 10, vals)
                    L.Command.ExecuteNonQuery()
                    L.CommitTransaction()
                Catch ex As Exception
                    L.RollbackTransaction()
                    MessageBox.Show(ex.Message, "Master sheet setting error")
                End Try
            End Using
        End If
        Return ret
    End Function

    Public Function MarksInMastersheet(cls As Int32, Optional vals As Object = Nothing) As Boolean
        ' Starts at True to match the column default of 1, so a missing row, a failed read or any
        ' write returns True.
        Dim ret As Boolean = True
        If Not DB_Structure.TableExists("classes", "marksheetmarks", "") Then
            Dim s As String = "ALTER TABLE classes ADD COLUMN `marksheetmarks` TINYINT(1) NOT NULL DEFAULT 1;"
            DB_Structure.DBSQL(s, "", True)
        End If
        If vals Is Nothing Then
            'Testing for the setting being Nothing
            Using L As New TalneVel
                Try
                    L.SQL = "SELECT marksheetmarks FROM classes WHERE id=" & cls
                    L.InitializeCommand()
                    L.OpenConnection()
                    L.DataReader = L.Command.ExecuteReader
                    If L.DataReader.HasRows Then
                        L.DataReader.Read()
                        ret = L.DataReader.Item("marksheetmarks")
                    End If
                    L.DataReader.Close()
                    L.CloseConnection()
                Catch ex As Exception

                End Try
            End Using
        Else
            Using L As New TalneVel
                Try
                    L.InitializeTransaction()
                    L.Command.CommandText = "UPDATE classes SET marksheetmarks=@1 WHERE id=" & cls & ";"
                    L.AddParameter("@1", MySqlDbType.Bit, 10, vals)
                    L.Command.ExecuteNonQuery()
                    L.CommitTransaction()
                Catch ex As Exception
                    L.RollbackTransaction()
                    MessageBox.Show(ex.Message, "Master sheet setting error")
                End Try
            End Using
        End If
        Return ret
    End Function

    ''' <summary>
    ''' An empty vals reads the rank mode; any other string is escaped and written, and the write
    ''' returns 0.
    ''' </summary>
    Public Function RankByx(cls As Int32, Optional vals As String = "") As Int32
        Dim ret As Int32 = 0
        If Not DB_Structure.TableExists("classes", "rankmode", "") Then
            Dim s As String = "ALTER TABLE classes ADD COLUMN `rankmode` SMALLINT(2) NOT NULL DEFAULT 0;"
            DB_Structure.DBSQL(s, "", True)
        End If
        If vals = "" Then
            ' Val parses the leading number of the lookup text, so "2" gives 2 and non-numeric
            ' text gives 0.
            ret = CInt(Val(Dlookup("rankmode", "classes", "id=" & cls, False)))
        Else
            Dim Q As String = "UPDATE classes SET rankmode='" & MySqlHelper.EscapeString(vals) & "' WHERE id=" & cls & ";"
            RunQuery(Q, False, False)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Shows the text in a modal CopySQL dialog and disposes the dialog once it closes.
    ''' </summary>
    Public Sub Msgboxx(s As String)
        Dim c As New CopySQL
        c.richTextBox1.Text = s
        c.ShowDialog()
        c.Dispose()
    End Sub

    ''' <summary>
    ''' Converts a digit string to base 33 over clib and back, where clib has no I, O or S; any
    ''' exception returns the empty string.
    ''' </summary>
    Public Function OTPcipher(v As String, encode As Boolean) As String
        Dim retval As String = ""
        Try
            v = Trim(v)
            If v.Length < 3 Then Return ""
            Dim clib As String = "0123456789ABCDEFGHJKLMNPQRTUVWXYZ"
            Dim l As Integer = clib.Length
            If encode = True Then
                ' Moves the first ten characters to the end, e.g. 123456789012 becomes
                ' 121234567890; input shorter than ten characters throws here and yields "".
                v = v.Substring(10) & v.Substring(0, 10)
                Dim x As Long = Long.Parse(v)
                ' Repeated division by 33 emits digits from least significant up, e.g. 100 = 3*33
                ' + 1 gives "31".
                While x >= l
                    Dim y As Long = Math.Floor(x / l)
                    Dim z As Integer = x - (l * y)
                    retval = clib(z) & retval
                    x = y
                End While
                retval = clib(x) & retval
            Else
                v = v.Replace("-", "")
                v = v.ToUpper
                Dim x As Long = 0
                For i As Integer = 0 To v.Length - 1
                    ' Positional sum, e.g. "31" gives 3*33 + 1 = 100; the power is a Double
                    ' converted back to Long on assignment.
                    x = x + (clib.IndexOf(v.Chars(i)) * (l ^ (v.Length - 1 - i)))
                Next
                retval = x.ToString
                ' Moves the first two digits to the end, which undoes the encode rotation for a
                ' twelve-digit original.
                retval = retval.Substring(2) & retval.Substring(0, 2)
            End If
        Catch ex As Exception

        End Try
        Return retval
    End Function
    
    ''' <summary>
    ''' Writes the current Version into the PRODUCT_VERSION define of the installer script two
    ''' folders above the startup folder, after saving its lines to a .bak copy; a missing script is
    ''' skipped and errors are swallowed.
    ''' </summary>
    Public Sub Set_setup_version()
        Try
            Dim Setup_File As String = ""
            Dim Temp_File As String = ""
            Dim di As New IO.DirectoryInfo(Application.StartupPath)
            Setup_File = di.Parent.Parent.FullName & "\SIMS Installer\NSI Installer.nsi"
            If IO.File.Exists(Setup_File) Then
                Dim alines As String() = IO.File.ReadAllLines(Setup_File)
                Temp_File = di.Parent.Parent.FullName & "\SIMS Installer\NSI Installer.bak"
                IO.File.WriteAllLines(Temp_File, alines)
                For i As Integer = 0 To alines.Length - 1
                    If alines(i).Contains("!define PRODUCT_VERSION") Then
                        alines(i) = "!define PRODUCT_VERSION """ & Version & """"
                    End If
                Next
                IO.File.WriteAllLines(Setup_File, alines)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Module
