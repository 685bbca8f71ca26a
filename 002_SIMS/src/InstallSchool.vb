Imports System.IO
Imports MySql.Data.MySqlClient

''' <summary>
''' First run on a server: a new school database made from "db upgrade\schema.sql", filled through
''' the Install_form wizard, then brought up to date by UPdataDB.
''' </summary>
Public Module InstallSchool

    ''' <summary>
    ''' Creates database dbName on the server of the current settings (server, uid, pwd), applies the
    ''' base schema, shows Install_form, runs its queued statements and UPdataDB(1). DBmodule.db is
    ''' left on the new database. Version must be set beforehand (UPdataDB compares with it).
    ''' Returns False when the database exists already, a step fails or the wizard is cancelled (the
    ''' new database is then dropped).
    ''' </summary>
    Public Function InstallNewSchool(Optional ByVal dbName As String = "simsdb", Optional ByVal owner As IWin32Window = Nothing) As Boolean
        Dim srv As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";CharSet=utf8;"
        Dim quoted As String = "`" & dbName.Replace("`", "``") & "`"
        Using t As New TalneVel(srv & "database=information_schema;")
            t.SQL = "SELECT COUNT(*) FROM schemata WHERE schema_name = @1"
            t.InitializeCommand()
            t.AddParameter("@1", MySqlDbType.VarChar, 64, dbName)
            t.OpenConnection()
            Dim found As Boolean = CInt(t.Command.ExecuteScalar()) > 0
            t.CloseConnection()
            If found Then
                MsgBox("The database " & dbName & " exists already.", MsgBoxStyle.Exclamation, "New school")
                Return False
            End If
        End Using
        DBSQL("CREATE DATABASE " & quoted & " CHARACTER SET utf8 COLLATE utf8_bin", srv)
        Dim conn As String = srv & "database=" & dbName & ";"

        ' The file holds one statement per ";" at a line end; "--" lines are comments.
        Dim text As String = File.ReadAllText(Path.Combine(Application.StartupPath, "db upgrade", "schema.sql"))
        Dim statements As New List(Of String)
        For Each s As String In System.Text.RegularExpressions.Regex.Split(text, ";\s*\r?\n")
            Dim q As String = System.Text.RegularExpressions.Regex.Replace(s, "(?m)^--.*$", "").Trim
            If q <> "" Then statements.Add(q)
        Next
        If Not DBSQL(statements, conn) Then Return False

        db = dbName
        CurrentAcadYear = CInt(Dlookup("currentyear", "profile", "id=1", False))
        Using f As New Install_form
            f.connStr = conn
            f.cdb = dbName
            f.ShowDialog(owner)
            If Not f.OK Then
                DBSQL("DROP DATABASE " & quoted, srv)
                Return False
            End If
            If Not runTransactionQueries(f.QueryList, conn) Then Return False
        End Using

        ' UPdataDB alters iditem and fills security_items: the code's own creators of those run first.
        CheckSecurityTemplates()
        CheckIDcardTable()
        Dim wasLoggedIn As Boolean = LoggedIn
        UPdataDB(1)
        LoggedIn = wasLoggedIn
        ' The year's class rows of the report card settings, as "All Years Report Settings" fills a year.
        Using y As New YearsReport
            y.populateClasses(CurrentAcadYear)
        End Using
        Return True
    End Function

End Module
