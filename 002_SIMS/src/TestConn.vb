' Checks that the database server can be reached by running a status query for the
' connected-thread count and storing it in DBmodule.MySQLThreads. The count is -1 on any failure.
' On success it returns True, otherwise a message string. Failures pass their message to
' AdaptPassword, which changes the shared pwd and db settings so the next connection attempt uses
' different credentials or database.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Module TestConn

    ''' <summary>
    ''' Keeps the last password rejected with "using password: yes", so it can be restored once the
    ''' server instead rejects an empty password.
    ''' </summary>
    Public _OldMysqlPassword As String = ""

    ''' <summary>
    ''' The return type is Object because callers get either the Boolean True or an error message
    ''' String.
    ''' </summary>
    Public Function TestConnect() As Object

        Using LN As New TalneVel()
            Try
                LN.SQL = "SHOW status WHERE `variable_name` = 'Threads_connected';"
                LN.InitializeCommand()
                LN.OpenConnection()
                If LN.Connection.State = ConnectionState.Open Then

                    LN.DataReader = LN.Command.ExecuteReader()
                    If LN.DataReader.HasRows Then
                        LN.DataReader.Read()
                        ' Only the first row is read, since the filter on variable_name leaves at
                        ' most one row.
                        DBmodule.MySQLThreads = CInt(LN.DataReader("Value"))
                    End If
                    LN.DataReader.Close()
                    LN.CloseConnection()
                    Return True
                Else
                    DBmodule.MySQLThreads = -1
                    Return "Not Connected to Server"
                End If
            Catch ex As Exception
                DBmodule.MySQLThreads = -1
                Dim err = ex.Message
                AdaptPassword(CStr(err))
                Return err
            End Try

        End Using

    End Function

    ''' <summary>
    ''' Matching is case-insensitive because the message is lower-cased first, and the check relies
    ''' on the exact start and end of the server's text.
    ''' </summary>
    Public Sub AdaptPassword(err As String)

        err = err.ToLower()
        If err.StartsWith("access denied for user") AndAlso err.EndsWith("(using password: yes)") Then
            ' A rejected non-empty password is saved and cleared, so the next attempt connects
            ' without a password.
            _OldMysqlPassword = pwd
            pwd = ""
        ElseIf err.StartsWith("access denied for user") AndAlso err.EndsWith("(using password: no)") Then
            ' If no password was ever saved, a fixed default is used before retrying with a
            ' password.
            If _OldMysqlPassword = "" Then
                _OldMysqlPassword = "<db-password>"
            End If
            pwd = _OldMysqlPassword
        End If
        If err.StartsWith("unknown database") Then
            db = "simsdb"
        End If
    End Sub

End Module
