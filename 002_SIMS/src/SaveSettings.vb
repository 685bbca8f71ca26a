Imports System.IO

''' <summary>
''' The settings store that 002_SIMS and 001_Autobackup4x share: one XML file laid out as a DataSet
''' "config" with one "Settings" row (the layout Database_users.ExportSettings writes), kept in the
''' user's application data folder. The first read copies the file shipped beside the program.
''' The password is kept encrypted with LicCrypt, as ExportSettings writes it.
''' </summary>
Public Class SaveSettings

    Public Shared SettingsFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SIMS", "sims.simsettings")

    Private Shared Function Load() As DataTable
        If Not File.Exists(SettingsFile) Then
            Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sims.simsettings")
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
            If File.Exists(shipped) Then File.Copy(shipped, SettingsFile)
        End If
        Dim ds As New DataSet("config")
        If File.Exists(SettingsFile) Then ds.ReadXml(SettingsFile)
        If Not ds.Tables.Contains("Settings") Then ds.Tables.Add("Settings")
        Dim dt As DataTable = ds.Tables("Settings")
        If dt.Rows.Count = 0 Then dt.Rows.Add(dt.NewRow())
        Return dt
    End Function

    Public Shared Function GetSetting(ByVal key As String, ByVal defaultValue As Object) As String
        Try
            Dim dt As DataTable = Load()
            If Not dt.Columns.Contains(key) OrElse IsDBNull(dt.Rows(0)(key)) Then Return defaultValue.ToString()
            Dim value As String = dt.Rows(0)(key).ToString()
            If key = "pwd" Then Return LicCrypt.Decrypt(value, "abcdefgh")
            Return value
        Catch ex As Exception
            Return defaultValue.ToString()
        End Try
    End Function

    ''' <summary>Stores the database login "user;password" as uid and pwd.</summary>
    Public Shared Sub SaveDBLogin(ByVal login As String)
        Dim parts As String() = login.Split(New Char() {";"c}, 2)
        Dim dt As DataTable = Load()
        For Each c As String In New String() {"uid", "pwd"}
            If Not dt.Columns.Contains(c) Then dt.Columns.Add(c)
        Next
        dt.Rows(0)("uid") = parts(0)
        dt.Rows(0)("pwd") = LicCrypt.Encrypt(If(parts.Length > 1, parts(1), ""), "abcdefgh")
        dt.DataSet.WriteXml(SettingsFile)
    End Sub

End Class
