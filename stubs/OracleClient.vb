' Stand-in for Oracle's ADO.NET client (Oracle.DataAccess.Client, not served by NuGet): the two classes
' TalneVel2 names. No Oracle server or client can be had here, so every use past construction fails
' with the same message, as a missing client would.
Imports System.Data
Imports System.Data.Common

Namespace Global.Oracle.DataAccess.Client

    Public Class OracleConnection
        Inherits DbConnection
        Private Const NoClient As String = "The Oracle client is not installed on this computer."
        Private _connStr As String

        Public Sub New(ByVal connectionString As String)
            _connStr = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connStr
            End Get
            Set(value As String)
                _connStr = value
            End Set
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Throw New NotSupportedException(NoClient)
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return ConnectionState.Closed
            End Get
        End Property
        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException(NoClient)
        End Sub
        Public Overrides Sub Close()
        End Sub
        Public Overrides Sub Open()
            ' Open always throws NotSupportedException here, whereas Oracle's connection opens a
            ' session with the server named in the connection string; since nothing else changes
            ' state either, State reports Closed for the object's whole life.
            Throw New NotSupportedException(NoClient)
        End Sub
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException(NoClient)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            ' Creating a command throws here, unlike Oracle's class, which returns an
            ' OracleCommand bound to this connection.
            Throw New NotSupportedException(NoClient)
        End Function
    End Class

    ''' <summary>
    ''' Only the inherited parameterless constructor exists, unlike Oracle's adapter, which also
    ''' offers constructors taking a select command, or command text with a connection.
    ''' </summary>
    Public Class OracleDataAdapter
        Inherits DbDataAdapter
    End Class

End Namespace
