' Stand-in for System.Data.SQLite (its net48 package has no native library for Linux): the members
' Install_form and TalneVel2 call, handing the work on to Mono's Mono.Data.Sqlite, which uses the
' system libsqlite3. A Windows-style "Data Source" path (backslashes) is read with the local
' directory separator.
Imports System.Data
Imports System.Data.Common

Namespace Global.System.Data.SQLite

    Public Class SQLiteConnection
        Inherits DbConnection
        Private ReadOnly _cn As Global.Mono.Data.Sqlite.SqliteConnection

        ''' <summary>
        ''' Only this constructor is offered, unlike System.Data.SQLite, whose connection can also
        ''' be built without arguments and given its connection string later.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            _cn = New Global.Mono.Data.Sqlite.SqliteConnection(LocalPaths(connectionString))
        End Sub

        ''' <summary>
        ''' Not part of the library: it rewrites only the "Data Source" value, turning each
        ''' backslash into the local separator, so "Data Source=db\sims.db" opens db/sims.db on
        ''' Linux; the builder also re-emits the whole string in its own normalised form.
        ''' System.Data.SQLite passes the path on as given.
        ''' </summary>
        Friend Shared Function LocalPaths(ByVal connectionString As String) As String
            Dim b As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            If b.ContainsKey("Data Source") Then b("Data Source") = b("Data Source").ToString.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Return b.ConnectionString
        End Function

        Public Overrides Property ConnectionString As String
            Get
                ' Returns the rewritten string, so a Windows-style path set earlier reads back
                ' with forward slashes on Linux, unlike the library, which returns the string as
                ' it was set.
                Return _cn.ConnectionString
            End Get
            Set(ByVal value As String)
                _cn.ConnectionString = LocalPaths(value)
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return _cn.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return _cn.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return _cn.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return _cn.State
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            _cn.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Function GetSchema(ByVal collectionName As String) As DataTable
            Return _cn.GetSchema(collectionName)
        End Function

        Public Overrides Sub Open()
            _cn.Open()
        End Sub

        Public Overrides Sub Close()
            _cn.Close()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return _cn.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            ' Commands made here are Mono's SqliteCommand rather than
            ' System.Data.SQLite.SQLiteCommand, so casting CreateCommand's result to SQLiteCommand
            ' fails here though it works with the library.
            Return _cn.CreateCommand()
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _cn.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SQLiteDataAdapter
        Inherits DbDataAdapter
        Private _own As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New()
        End Sub

        ''' <summary>The adapter opens and closes its own connection on each Fill.</summary>
        Public Sub New(ByVal commandText As String, ByVal connectionString As String)
            ' The connection and select command built here are Mono's types, where the library's
            ' matching constructor builds its own SQLiteConnection and SQLiteCommand; besides the
            ' empty constructor this is the only one, while the library also accepts a command, or
            ' command text with an open connection.
            _own = New Global.Mono.Data.Sqlite.SqliteConnection(SQLiteConnection.LocalPaths(connectionString))
            SelectCommand = New Global.Mono.Data.Sqlite.SqliteCommand(commandText, _own)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso _own IsNot Nothing Then _own.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
