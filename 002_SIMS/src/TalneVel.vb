Imports MySql.Data.MySqlClient

''' <summary>
''' Wraps one MySqlConnection plus the command, adapter, reader and transaction built on it. The
''' fields are public and reused across calls, so one instance serves one sequence of operations at
''' a time.
''' </summary>
Public Class TalneVel
  Implements IDisposable

    ''' <summary>
    ''' Whichever member is passed to a constructor, only a MySqlConnection is ever created.
    ''' </summary>
    Public Enum DBProvider
        'Jet 4.0
        MsAccess
        'SQL Express
        SQLExpress
        'Microsoft SQL Server
        SQLServer
        'SQLite version 3
        SQLite
        'MySQL
        MySQL
        'POSTGRESQL
        POSTGRESQL
        'Oracle Client
        ORACLE
    End Enum
    'Added for Garbage Collectection
    Private disposedValue As Boolean = False

    'SQL
    Public SQL As String
    'Connection
    Public Connection As MySqlConnection
    'Command
    Public Command As MySqlCommand
    'DataAdapter
    Public DataAdapter As MySqlDataAdapter
    'DataReader
    Public DataReader As MySqlDataReader

    'Transaction Object
    Public Transaction As MySqlTransaction

    'Connection String
    Private _connStr As String = ""

    ''' <summary>
    ''' Builds the connection string from server, uid, pwd and db. The connection starts closed, and
    ''' the fill methods let the adapter open it.
    ''' </summary>
    Sub New()

        'Set the Connection variable
        _connStr = "server=" & server & ";" & "uid=" & uid & ";" & "pwd=" & pwd & ";" & "database=" & db & ";" & "CharSet=utf8;"
        'Initialize the Connection variable
        Connection = New MySqlConnection(_connStr)

    End Sub
    Sub New(ByVal timeout As Integer)

        'Set the Connection variable
        _connStr = "server=" & server & ";" & "uid=" & uid & ";" & "pwd=" & pwd & ";" & "database=" & db & ";" & "CharSet=utf8;"
        ' A zero or negative timeout keeps the driver default. For example, 30 appends "Connection
        ' Timeout=30;".
        If (timeout > 0) Then
            _connStr = _connStr & "Connection Timeout=" & CStr(timeout) & ";"
        End If
        'Initialize the Connection variable
        Connection = New MySqlConnection(_connStr)

    End Sub
    Sub New(ByVal connStr As String)

        ' An empty string falls back to the same string that New() builds.
        If connStr = "" Then
            'Set the Connection variable
            connStr = "server=" & server & ";" & "uid=" & uid & ";" & "pwd=" & pwd & ";" & "database=" & db & ";" & "CharSet=utf8;"
        End If

        _connStr = connStr
        'Initialize the Connection variable
        Connection = New MySqlConnection(connStr)

    End Sub
    ''' <summary>
    ''' dtype does not affect the connection.
    ''' </summary>
    Sub New(ByVal connStr As String, ByVal dtype As DBProvider)

        If connStr = "" Then
            'Set the Connection variable
            connStr = "server=" & server & ";" & "uid=" & uid & ";" & "pwd=" & pwd & ";" & "database=" & db & ";" & "CharSet=utf8;"
        End If

        _connStr = connStr
        'Initialize the Connection variable
        Connection = New MySqlConnection(connStr)

    End Sub
    Sub New(ByVal lserver As String, ByVal ldb As String, ByVal luid As String, ByVal lpwd As String, ByVal dtype As DBProvider)

        Dim cnn As String = ""
        'Set the Connection variable
        cnn = "server=" & lserver & ";" & "uid=" & luid & ";" & "pwd=" & lpwd & ";" & "database=" & ldb & ";" & "CharSet=utf8;"

        _connStr = cnn
        'Initialize the Connection variable
        Connection = New MySqlConnection(cnn)

    End Sub

    Function ConnectionString() As String

        ConnectionString = _connStr

    End Function
    'IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Guards against running the cleanup twice. Every field is set to Nothing after it is
        ' released.
        If Not Me.disposedValue Then
            If disposing Then
                'Close DataReader
                If (DataReader IsNot Nothing) Then
                    ' The reader is closed before its command and connection are disposed.
                    DataReader.Close()
                    DataReader = Nothing
                End If
                'Dispose DataAdapter
                If (DataAdapter IsNot Nothing) Then
                    DataAdapter.Dispose()
                    DataAdapter = Nothing
                End If
                'Dispose Command
                If (Command IsNot Nothing) Then
                    Command.Dispose()
                    Command = Nothing
                End If
                'Dispose Transaction
                If (Transaction IsNot Nothing) Then
                    Transaction.Dispose()
                    Transaction = Nothing
                End If
                'Dispose and close connection
                If (Connection IsNot Nothing) Then
                    Connection.Close()
                    Connection.Dispose()
                    Connection = Nothing
                End If
            End If

            Me.disposedValue = True

        End If
    End Sub
    ''' <summary>
    ''' Failures surface as a plain Exception. It carries the original message but only the
    ''' original's inner exception, so callers cannot catch MySqlException from here.
    ''' </summary>
    Public Sub OpenConnection()
        Try
            Connection.Open()
        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        Catch ex As InvalidOperationException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        End Try


    End Sub
    ''' <summary>
    ''' Any error while closing is discarded, so this never throws.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            Call ClearPools()
            Connection.Close()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Does nothing when Command already exists. A command prepared earlier, for example by
    ''' InitializeTransaction, is kept along with its parameters.
    ''' </summary>
    Sub InitializeCommand()
        If Command Is Nothing Then
            Try
                ' After trimming, text runs as plain SQL only if it starts with SELECT, SHOW,
                ' INSERT, UPDATE or DELETE followed by a space. Anything else is treated as a
                ' stored procedure name.
                SQL = SQL.Trim
                'Initialize Command
                Command = New MySqlCommand(SQL, Connection)

                'Set the Command Type to Text or StoredProcedure
                If SQL.ToUpper.StartsWith("SELECT ") = False And SQL.ToUpper.StartsWith("SHOW ") = False And SQL.ToUpper.StartsWith("INSERT ") = False And SQL.ToUpper.StartsWith("UPDATE ") = False And SQL.ToUpper.StartsWith("DELETE ") = False Then
                    'Set the Command Type
                    Command.CommandType = CommandType.StoredProcedure
                End If
            Catch ex As MySqlException
                'Return the message and inner exception, if any
                Throw New Exception(ex.Message, ex.InnerException)
            End Try
        End If
    End Sub
    Sub InitializeTransaction()

        ' Skipped when Command exists, so this must run before any other command is initialized on
        ' this instance.
        If Command Is Nothing Then
            Try
                'Open Connection
                OpenConnection()

                'Start Transaction
                Transaction = Connection.BeginTransaction()

                'Initialize Command
                Command = Connection.CreateCommand()
                ' Every statement run through ExecuteTransaction shares this command, and hence
                ' this transaction.
                Command.Transaction = Transaction

            Catch ex As MySqlException
                'Return the message and inner exception, if any
                Throw New Exception(ex.Message, ex.InnerException)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Requires InitializeTransaction first. Parameters added to Command are not cleared between
    ''' calls.
    ''' </summary>
    Sub ExecuteTransaction(ByVal Tsql As String)
        Try
            'Set the Command Text
            Command.CommandText = Tsql

            'Execute 
            Command.ExecuteNonQuery()

        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    ''' <summary>
    ''' The connection is closed right after the commit.
    ''' </summary>
    Sub CommitTransaction()

        'Commit
        Transaction.Commit()

        'Close Connection
        CloseConnection()

    End Sub
    ''' <summary>
    ''' Rollback errors are ignored so that the connection is still closed.
    ''' </summary>
    Sub RollbackTransaction()

        'Try to Rollback
        Try
            'Rollback
            Transaction.Rollback()
        Catch

        End Try
        'Close Connection
        CloseConnection()

    End Sub
    Sub EndTransaction()

        'Close Connection
        CloseConnection()

    End Sub
    ''' <summary>
    ''' Command must already exist. Call InitializeCommand or InitializeTransaction first, then add
    ''' parameters.
    ''' </summary>
    Sub AddParameter(ByVal Name As String, ByVal Type As MySqlDbType, ByVal Size As Integer, ByVal Value As Object)
        Try
            Command.Parameters.Add(Name, Type, Size).Value = Value
        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    Sub InitializeDataAdapter()
        Try
            'Initialize the DataAdapter and pass the Command to it.
            DataAdapter = New MySqlDataAdapter()
            DataAdapter.SelectCommand = Command
        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    ''' <summary>
    ''' Fill opens and closes a closed connection by itself, so OpenConnection is not needed. The
    ''' pool argument is not read here, and pools are cleared after every successful fill.
    ''' </summary>
    Sub FillDataSet(ByRef oDataSet As DataSet, ByVal TableName As String, Optional pool As Boolean = False)
        Try
            'Initialize the Command object
            InitializeCommand()

            'Initialize the DataAdapter and pass the Command to it.
            InitializeDataAdapter()

            'Fill the DataSet using the table passed.
            DataAdapter.Fill(oDataSet, TableName)

            Call ClearPools()

        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            'After closing the connection, Dispose
            'They will be reinitialized during the next call
            'since they are set to Nothing.

            'Dispose Command
            Command.Dispose()
            ' Clearing Command makes the next call rebuild it from SQL.
            Command = Nothing

            'Dispose DataAdapter
            DataAdapter.Dispose()
            DataAdapter = Nothing

        End Try
    End Sub
    Sub FillDataTable(ByRef oDataTable As DataTable, Optional pool As Boolean = False)
        Try
            'Initialize the Command object
            InitializeCommand()

            'Initialize the DataAdapter and pass the Command to it.
            InitializeDataAdapter()

            'Fill the DataTable by passing it by ByRef
            DataAdapter.Fill(oDataTable)

            ' Pass pool as True to keep pooled connections between calls.
            If Not pool Then Call ClearPools()

        Catch ex As MySqlException
            'Return the message and inner exception, if any
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            'After closing the connection, Dispose
            'They will be reinitialized during the next call
            'since they are set to Nothing.

            'Dispose Command
            Command.Dispose()
            Command = Nothing

            'Dispose DataAdapter
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Only acts while Command is set. ClearAllPools drops every pooled MySQL connection in the
    ''' process, not just this instance's. Errors are shown in a message box instead of being
    ''' thrown.
    ''' </summary>
    Private Sub ClearPools()
        Try
            If Command IsNot Nothing Then
                MySqlConnection.ClearAllPools()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error clearing pools")
        End Try
    End Sub
    ''' <summary>
    ''' Command must be initialized beforehand. The connection is opened here and always closed
    ''' afterwards, even on failure.
    ''' </summary>
    Public Function ExecuteStoredProcedure() As Integer

        Try
            'Open Connection
            OpenConnection()

            'Execute  Stored Procedures
            Return Command.ExecuteNonQuery()

        Catch ex As Exception
            'Return the message and innerexception to the calling function.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            'Close Connection
            CloseConnection()

        End Try

    End Function

#Region " Dispose Methods "

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
