Imports MySql.Data.MySqlClient

' The tests share the program's globals (DBmodule's server, db, user) and its open forms: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The local MariaDB that .ci/run starts: login sims/sims on 127.0.0.1.</summary>
Public Module TestDb
    Public Const Server As String = "127.0.0.1"
    Public Const User As String = "sims"
    Public Const Password As String = "sims"

    Public Function ConnStr(Optional ByVal database As String = "") As String
        Return "server=" & Server & ";uid=" & User & ";pwd=" & Password & If(database = "", "", ";database=" & database) & ";CharSet=utf8;convertzerodatetime=true;"
    End Function

    Public Sub Exec(ByVal sql As String, Optional ByVal database As String = "")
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
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
