Imports MySql.Data.MySqlClient

''' <summary>The local MariaDB that .ci/run starts: login sims/sims on 127.0.0.1.</summary>
Public Module TestDb
    Public Const Server As String = "127.0.0.1"
    Public Const User As String = "sims"
    Public Const Password As String = "sims"

    ''' <summary>A window left open by a test outside WithDialogs would stop the run: after 30 s it is named and closed.</summary>
    Sub New()
        Dim seen As New Dictionary(Of Form, Date)
        ' Holds when each modal window was first seen. Entries are never removed, so a window
        ' keeps its first time: one first seen at second 0 is closed on the first 2 s poll after
        ' second 30, about second 32.
        Dim watch As New Threading.Thread(Sub()
                                              ' The thread is a background thread, so this endless
                                              ' loop never keeps the test process alive once the
                                              ' tests end.
                                              Do
                                                  Threading.Thread.Sleep(2000)
                                                  ' ToArray takes a snapshot, so forms opening or
                                                  ' closing elsewhere do not change the collection
                                                  ' while it is enumerated.
                                                  For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                      If Not (f.Modal AndAlso f.Visible) Then Continue For
                                                      If Not seen.ContainsKey(f) Then seen(f) = Now
                                                      If Now > seen(f).AddSeconds(30) Then
                                                          ' A form whose type has a private instance field
                                                          ' msgbox_text is reported by that field's value; any
                                                          ' other form is reported by its Name.
                                                          Dim text = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                          Console.Error.WriteLine("window left open, closed: " & f.Text & " " & If(text Is Nothing, f.Name, CStr(text.GetValue(f))))
                                                          ' The form is closed on its own UI thread through
                                                          ' BeginInvoke, because Windows Forms controls must
                                                          ' not be closed from this watcher thread.
                                                          f.BeginInvoke(New Action(AddressOf f.Close))
                                                      End If
                                                  Next
                                              Loop
                                          End Sub) With {.IsBackground = True}
        watch.Start()
    End Sub

    Public Function ConnStr(Optional ByVal database As String = "") As String
        Return "server=" & Server & ";uid=" & User & ";pwd=" & Password & If(database = "", "", ";database=" & database) & ";CharSet=utf8;convertzerodatetime=true;"
    End Function

    Public Sub Exec(ByVal sql As String, Optional ByVal database As String = "")
        ' Each call opens and disposes its own connection, so no session state carries over
        ' between calls.
        Using c As New MySqlConnection(ConnStr(database))
            c.Open()
            Using cmd As New MySqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Scalar(ByVal sql As String, Optional ByVal database As String = "") As Object
        Using c As New MySqlConnection(ConnStr(database))
            c.Open()
            Using cmd As New MySqlCommand(sql, c)
                ' ExecuteScalar gives the first column of the first row, Nothing when there are no
                ' rows, and DBNull for SQL NULL.
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A school database made from the shipped base schema, with the program's globals pointed at it.</summary>
    Public Sub SchoolDb(ByVal name As String)
        ' The database is dropped and recreated empty, so each test starts from the bare schema.
        ' utf8_bin makes text comparisons case-sensitive.
        Exec("DROP DATABASE IF EXISTS `" & name & "`; CREATE DATABASE `" & name & "` CHARACTER SET utf8 COLLATE utf8_bin")
        Dim text As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db upgrade", "schema.sql"))
        ' Splitting only on a semicolon that ends a line keeps semicolons inside a line in their
        ' statement. Lines starting with -- are blanked, and pieces left empty, such as the one
        ' after the final semicolon, are skipped.
        For Each q As String In System.Text.RegularExpressions.Regex.Split(text, ";\s*\r?\n")
            q = System.Text.RegularExpressions.Regex.Replace(q, "(?m)^--.*$", "").Trim
            If q <> "" Then Exec(q, name)
        Next
        ' These globals are process-wide, so a later SchoolDb call repoints all program code at
        ' its own database.
        SIMS.DBmodule.server = Server : SIMS.DBmodule.uid = User : SIMS.DBmodule.pwd = Password : SIMS.DBmodule.db = name
        ' The program's own settings store, in a file of the test's, pointing at the same database.
        SIMS.SaveSettings.SettingsFile = Path.Combine(Path.GetTempPath(), name & ".simsettings")
        File.WriteAllText(SIMS.SaveSettings.SettingsFile, "<config><Settings><server>" & Server & "</server><uid>" & User & "</uid><pwd>" &
                          SIMS.LicCrypt.Encrypt(Password, "abcdefgh") & "</pwd><db>" & name & "</db><lang>en</lang></Settings></config>")
    End Sub

    ''' <summary>Runs body while every modal window the program opens on this thread is noted (its text) and closed (answered with answer, if given).</summary>
    Public Function WithDialogs(ByVal body As Action, Optional ByVal answer As DialogResult = DialogResult.None) As List(Of String)
        Dim seen As New List(Of String)
        ' A Windows Forms Timer ticks through the message loop of this thread, so it still fires
        ' while body sits inside a modal dialog's own loop.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If f.Modal AndAlso f.Visible Then
                                       Dim text = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       seen.Add(If(text Is Nothing, f.Name, CStr(text.GetValue(f))))
                                       ' With answer left at None, Close ends a modal form with
                                       ' DialogResult.Cancel.
                                       If answer <> DialogResult.None Then f.DialogResult = answer
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            body()
        Finally
            ' Disposing the timer in Finally stops it even when body throws, so it cannot close
            ' windows opened by later tests.
            t.Dispose()
        End Try
        Return seen
    End Function
End Module
