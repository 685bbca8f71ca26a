' Wraps one MySQL connection plus its command, adapter, reader and transaction in a disposable
' object whose public fields carry state between calls. For queries, callers set SQL, call
' InitializeCommand, optionally AddParameter, then FillDataTable, FillDataSet or
' ExecuteStoredProcedure. For batches, InitializeTransaction opens the connection,
' ExecuteTransaction runs statements, then CommitTransaction or RollbackTransaction, then
' EndTransaction. MySqlException and several other errors are rethrown as plain Exception with the
' original message and inner exception.
Imports MySql.Data.MySqlClient

Public Class TalneVel1 : Implements IDisposable

    ''' <summary>
    ''' Statement text or procedure name that InitializeCommand reads when it builds a new command.
    ''' </summary>
    Public SQL As String
    Public Connection As MySqlConnection
    Public Command As MySqlCommand
    Public DataAdapter As MySqlDataAdapter
    Public DataReader As MySqlDataReader
    Public Transaction As MySqlTransaction
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' Builds the connection string from the server, uid, pwd and db values held in DBmodule,
    ''' fixing the character set to utf8.
    ''' </summary>
    Public Sub New()
        Connection = New MySqlConnection("server=" & DBmodule.server & ";uid=" & DBmodule.uid & ";pwd=" & DBmodule.pwd & ";database=" & DBmodule.db & ";CharSet=utf8;")
    End Sub

    Public Sub New(connStr As String)
        ' The argument is passed through LicCrypt.Decrypt, and the result is used as the
        ' connection string.
        Connection = New MySqlConnection(LicCrypt.Decrypt(connStr, "abcdefgh"))
    End Sub

    ''' <summary>
    ''' Releases the reader first, then the adapter, command and connection, so nothing still points
    ''' at a closed connection; disposedValue makes repeated calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If DataReader IsNot Nothing Then
                    DataReader.Close()
                    DataReader = Nothing
                End If
                If DataAdapter IsNot Nothing Then
                    DataAdapter.Dispose()
                    DataAdapter = Nothing
                End If
                If Command IsNot Nothing Then
                    Command.Dispose()
                    Command = Nothing
                End If
                If Connection IsNot Nothing Then
                    Connection.Close()
                    Connection.Dispose()
                    Connection = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub OpenConnection()

        Try
            Connection.Open()

        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        Catch ex As System.InvalidOperationException
            Throw New Exception(ex.Message, ex.InnerException)
        End Try

    End Sub

    Public Sub CloseConnection()
        
        Connection.Close()

    End Sub
    Public Sub InitializeCommand()

        ' An existing command is kept, so parameters added before FillDataTable or FillDataSet
        ' survive that call's own InitializeCommand.
        If Command Is Nothing Then
            Try
                Command = New MySqlCommand(SQL, Connection)

                ' Text counts as a statement only when its keyword is followed by a space: "select
                ' * from t" stays text, while "get_students" becomes a stored procedure call.
                If Not SQL.ToUpper.StartsWith("SELECT ") And _
                   Not SQL.ToUpper.StartsWith("INSERT ") And _
                   Not SQL.ToUpper.StartsWith("UPDATE ") And _
                   Not SQL.ToUpper.StartsWith("DELETE ") Then

                    Command.CommandType = CommandType.StoredProcedure
                End If
            Catch ex As MySqlException
                Throw New Exception(ex.Message, ex.InnerException)
            End Try
        End If

    End Sub

    Public Sub InitializeTransaction()

        ' Does nothing if a command already exists; otherwise the connection stays open until
        ' EndTransaction.
        If Command Is Nothing Then
            Try
                OpenConnection()
                Transaction = Connection.BeginTransaction()
                Command = Connection.CreateCommand()

                Command.Transaction = Transaction

            Catch ex As MySqlException
                Throw New Exception(ex.Message, ex.InnerException)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reuses the one transaction command, replacing only its text, so parameters added earlier
    ''' stay attached to every later statement.
    ''' </summary>
    Public Sub ExecuteTransaction(ByVal Tsql As String)
        Try
            Command.CommandText = Tsql
            Command.ExecuteNonQuery()
        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Public Sub CommitTransaction()
        Try
            Transaction.Commit()
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are swallowed, so a failed rollback gives the caller no signal.
    ''' </summary>
    Public Sub RollbackTransaction()
        Try
            Transaction.Rollback()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub EndTransaction()
        Try
            CloseConnection()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Requires a command, so InitializeCommand or InitializeTransaction must run first.
    ''' </summary>
    Public Sub AddParameter(ByVal Name As String, ByVal Type As MySqlDbType, ByVal Size As Integer, ByVal Value As Object)
        Try
            Command.Parameters.Add(Name, Type, Size).Value = Value
        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Public Sub InitializeDataAdapter()

        Try
            DataAdapter = New MySqlDataAdapter()
            DataAdapter.SelectCommand = Command
        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        End Try


    End Sub

    Public Sub FillDataSet(ByRef oDataSet As DataSet, ByVal TableName As String)

        Try
            InitializeCommand()
            InitializeDataAdapter()

            ' Fill opens a closed connection itself and closes it afterwards.
            DataAdapter.Fill(oDataSet, TableName)

        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ' Command and adapter are dropped after every fill, so the next call builds a fresh
            ' command from the current SQL.
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try

    End Sub


    Public Sub FillDataTable(ByRef oDataTable As DataTable)

        Try
            InitializeCommand()
            InitializeDataAdapter()

            DataAdapter.Fill(oDataTable)

        Catch ex As MySqlException
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Runs the prepared command with its own open and close, and returns ExecuteNonQuery's count
    ''' of affected rows.
    ''' </summary>
    Public Function ExecuteStoredProcedure() As Integer

        Dim retValue As Integer

        Try
            OpenConnection()
            retValue = Command.ExecuteNonQuery()
            Return retValue

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            CloseConnection()
        End Try

    End Function

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


End Class
