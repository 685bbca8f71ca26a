' Stand-in for the MySqlBackup library of the MySql.Data flavour (not served by NuGet): the members
' the programs call, handing the work on to the served MySqlBackup.NET.MySqlConnector. Each export
' starts with the "-- Dump time:" line that 001_Autobackup4x's LastBackupTime reads back.
Namespace Global.MySql.Data.MySqlClient

    Public Class MySqlBackup
        Private ReadOnly _connString As String
        Public BackupRowsData As Boolean = True
        Public BackupTableStructure As Boolean = True

        Public Sub New(ByVal connectionString As String)
            _connString = connectionString
        End Sub

        Private Function Connect() As Global.MySqlConnector.MySqlConnection
            Dim b As New Global.MySqlConnector.MySqlConnectionStringBuilder(_connString)
            b.ConvertZeroDateTime = True
            b.AllowUserVariables = True
            Dim conn As New Global.MySqlConnector.MySqlConnection(b.ConnectionString)
            conn.Open()
            Return conn
        End Function

        Public Sub Export(ByVal file As String)
            Using conn = Connect(), cmd = conn.CreateCommand(), mb As New Global.MySqlConnector.MySqlBackup(cmd)
                mb.ExportInfo.ExportRows = BackupRowsData
                mb.ExportInfo.ExportTableStructure = BackupTableStructure
                Dim dump As String = mb.ExportToString()
                System.IO.File.WriteAllText(file, "-- Dump time: " & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf & dump, New System.Text.UTF8Encoding(False))
            End Using
        End Sub

        Public Sub Import(ByVal file As String)
            Using conn = Connect(), cmd = conn.CreateCommand(), mb As New Global.MySqlConnector.MySqlBackup(cmd)
                mb.ImportFromFile(file)
            End Using
        End Sub
    End Class

End Namespace
