Imports System.IO

''' <summary>
''' First run on a server: a new school database made from "db upgrade\schema.sql", filled through
''' the Install_form wizard, then brought up to date by UPdataDB.
''' </summary>
Public Module InstallSchool

    ''' <summary>
    ''' Creates database dbName on the server of the current settings (server, uid, pwd), applies the
    ''' base schema, shows Install_form, runs its queued statements and UPdataDB(1). DBmodule.db is
    ''' left on the new database. Version must be set beforehand (UPdataDB compares with it).
    ''' Returns False when a step fails or the wizard is cancelled.
    ''' </summary>
    Public Function InstallNewSchool(ByVal dbName As String, Optional ByVal owner As IWin32Window = Nothing) As Boolean
        Dim srv As String = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";CharSet=utf8;"
        DBSQL("CREATE DATABASE IF NOT EXISTS `" & dbName.Replace("`", "``") & "` CHARACTER SET utf8 COLLATE utf8_bin", srv)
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
            If Not f.OK Then Return False
            If Not runTransactionQueries(f.QueryList, conn) Then Return False
        End Using

        ' UPdataDB alters iditem and fills security_items: the code's own creators of those run first.
        CheckSecurityTemplates()
        CheckIDcardTable()
        Dim wasLoggedIn As Boolean = LoggedIn
        UPdataDB(1)
        LoggedIn = wasLoggedIn
        Return True
    End Function

End Module
