' Gives the program one object for working with Access over OLE DB, SQL Server, MySQL, SQLite,
' PostgreSQL, Oracle or ODBC through the provider-neutral DbConnection, DbCommand, DbDataAdapter
' and DbTransaction types. A constructor or InitConn picks the concrete connection class and
' records that choice in ServerType, which later selects the matching adapter class and the
' Access-only retry when opening. For reads, callers set SQL and call FillDataSet or
' FillDataTable, which build Command and DataAdapter on demand and drop them afterwards. For
' writes, the order is InitializeTransaction, any number of ExecuteTransaction calls,
' CommitTransaction or RollbackTransaction, then EndTransaction, all sharing the public Command,
' Transaction and Connection fields.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.Odbc
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Npgsql
Imports Oracle.DataAccess.Client
Public Class TalneVel2
    Implements IDisposable
    'db object for multiple db platforms
    Public Enum DBProvider
        ''' <summary>
        ''' The explicit numbers matter because the parameterless constructor converts
        ''' DataBaseProvider with CType, so a stored 3 selects SQLite; a number outside 0 to 6
        ''' reaches the Case Else branches and gets an OdbcConnection.
        ''' </summary>
        MsAccess = 0
        SQLExpress = 1
        SQLServer = 2
        SQLite = 3
        MySQL = 4
        POSTGRESQL = 5
        ORACLE = 6
    End Enum
    ''' <summary>
    ''' Every constructor overwrites this default, either directly or through InitConn;
    ''' InitializeDataAdapter and OpenConnection branch on it, so it has to match the class held in
    ''' Connection.
    ''' </summary>
    Private ServerType As DBProvider = DBProvider.SQLite
    ''' <summary>
    ''' Read only when InitializeCommand creates a new Command; setting SQL while a Command still
    ''' exists has no effect until FillDataSet, FillDataTable or EndTransaction clears it.
    ''' </summary>
    Public SQL As String
    Public Connection As DbConnection
    Public Command As DbCommand
    Public DataAdapter As DbDataAdapter
    Public DataReader As DbDataReader
    Public Transaction As DbTransaction
    ''' <summary>
    ''' Wraps an already complete connection string in the connection class for dtype without
    ''' opening it; SQLExpress and SQLServer share SqlConnection. ServerType is set afterwards so
    ''' that adapter selection and opening follow the same choice.
    ''' </summary>
    Public Sub InitConn(ByVal connstr As String, ByVal dtype As DBProvider)

        Select Case dtype
            Case DBProvider.MsAccess
                Connection = New OleDbConnection(connstr)
            Case DBProvider.SQLExpress
                Connection = New SqlConnection(connstr)
            Case DBProvider.SQLServer
                Connection = New SqlConnection(connstr)
            Case DBProvider.MySQL
                Connection = New MySqlConnection(connstr)
            Case DBProvider.SQLite
                Connection = New SQLiteConnection(connstr)
            Case DBProvider.POSTGRESQL
                Connection = New NpgsqlConnection(connstr)
            Case DBProvider.ORACLE
                Connection = New OracleConnection(connstr)
            Case Else
                Connection = New OdbcConnection(connstr)
        End Select
        ServerType = dtype
    End Sub


    ''' <summary>
    ''' Takes the provider and each piece of the connection string from outside values rather than
    ''' from arguments, and creates Connection directly instead of going through InitConn. Here
    ''' SQLServer always uses integrated security and SQLExpress always sends a user and password.
    ''' </summary>
    Sub New()
        ServerType = CType(DataBaseProvider, TalneVel2.DBProvider)
        Dim connstr As String = ""
        Select Case ServerType
            Case DBProvider.MsAccess
                connstr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & db & ";"
                ' An empty password adds Persist Security Info=False; any other value goes into
                ' the Jet OLEDB:Database Password key, so a password of x gives a string ending
                ' Jet OLEDB:Database Password=x;.
                If pwd = "" Then
                    connstr &= "Persist Security Info=False;"
                Else
                    connstr &= "Jet OLEDB:Database Password=" & pwd & ";"
                End If
                Connection = New OleDbConnection(connstr)
            Case DBProvider.SQLExpress
                connstr = "Data Source=" & server & ";Initial Catalog=" & db & ";User ID=" & uid & ";Password=" & pwd & ""
                Connection = New SqlConnection(connstr)
            Case DBProvider.SQLServer
                connstr = "Initial Catalog=" & db & ";" & _
                              "Data Source=" & server & ";" & _
                              "Integrated Security=SSPI;"
                Connection = New SqlConnection(connstr)
            Case DBProvider.MySQL
                connstr = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & ";CharSet=utf8;"
                Connection = New MySqlConnection(connstr)
            Case DBProvider.SQLite
                connstr = "Data Source=" & db & ";Version=3;"
                If pwd <> "" Then
                    connstr &= "Password=" & pwd & ";"
                End If
                Connection = New SQLiteConnection(connstr)
            Case DBProvider.POSTGRESQL
                connstr = "Server=" & server & ";Port=5432;Database=" & db & ";User Id=" & uid & ";Password=" & pwd & ";"
                Connection = New NpgsqlConnection(connstr)
            Case DBProvider.ORACLE
                connstr = "HOST=" & server & ";Data Source=" & db & ";User Id=" & uid & ";Password=" & pwd & ";"
                Connection = New OracleConnection(connstr)
            Case Else
                Connection = New OdbcConnection(connstr)
        End Select

    End Sub


    'constructor. initializes connect with currrent db connections
    Sub New(ByVal connstr As String, Optional ByVal dtype As DBProvider = DBProvider.MsAccess)
        InitConn(connstr, dtype)
    End Sub

    'constructor. takes parameters and creates connection based on db type
    Sub New(ByVal lserver As String, ByVal ldb As String, ByVal luid As String, ByVal lpwd As String, ByVal dtype As DBProvider)
        Dim connstr As String = ""
        Select Case dtype
            Case DBProvider.MsAccess
                connstr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ldb & ";"
                If lpwd = "" Then
                    connstr &= "Persist Security Info=False;"
                Else
                    connstr &= "Jet OLEDB:Database Password=" & lpwd & ";"
                End If
            Case DBProvider.SQLExpress
                ' For SQLExpress, an empty password makes ldb a database file attached through
                ' AttachDbFilename with Windows integrated security instead of a catalog name.
                If lpwd = "" Then
                    connstr = "Data Source=" & lserver & ";AttachDbFilename=" & ldb & ";Integrated Security=True;User Instance=False;"
                Else
                    connstr = "Data Source=" & lserver & ";Initial Catalog=" & ldb & ";User ID=" & luid & ";Password=" & lpwd & ""
                End If
            Case DBProvider.SQLServer
                ' SQL Server uses three forms: no user and no password gives Integrated
                ' Security=SSPI; a user with an empty password gives Trusted_Connection=True with
                ' that User Id; both filled gives plain user and password.
                If luid = "" And lpwd = "" Then
                    connstr = "Initial Catalog=" & ldb & ";" & _
                        "Data Source=" & lserver & ";" & _
                        "Integrated Security=SSPI;"
                Else
                    If lpwd = "" Then
                        connstr = "Server=" & lserver & ";Database=" & ldb & ";User Id=" & luid & ";Trusted_Connection=True;"
                    Else
                        connstr = "Server=" & lserver & ";Database=" & ldb & ";User Id=" & luid & ";Password=" & lpwd & ";"
                    End If
                End If

            Case DBProvider.MySQL
                connstr = "server=" & lserver & ";uid=" & luid & ";pwd=" & lpwd & ";database=" & ldb & ";CharSet=utf8;"
            Case DBProvider.SQLite
                connstr = "Data Source=" & ldb & ";Version=3;"
                If lpwd <> "" Then
                    connstr &= "Password=" & lpwd & ";"
                End If
            Case DBProvider.POSTGRESQL
                connstr = "Server=" & lserver & ";Port=5432;Database=" & ldb & ";User Id=" & luid & ";Password=" & lpwd & ";"
            Case DBProvider.ORACLE
                connstr = "HOST=" & lserver & ";Data Source=" & ldb & ";User Id=" & luid & ";Password=" & lpwd & ";"
        End Select
        InitConn(connstr, dtype)
    End Sub

    ''' <summary>
    ''' Must run after InitializeCommand, because the adapter only borrows Command as its
    ''' SelectCommand. Fill opens a closed connection and closes it again, so the fill methods never
    ''' call OpenConnection themselves.
    ''' </summary>
    Public Sub InitializeDataAdapter()
        Try
            Select Case ServerType
                Case DBProvider.MsAccess
                    DataAdapter = New OleDbDataAdapter
                Case DBProvider.SQLExpress, DBProvider.SQLServer
                    DataAdapter = New SqlDataAdapter
                Case DBProvider.MySQL
                    DataAdapter = New MySqlDataAdapter
                Case DBProvider.SQLite
                    DataAdapter = New SQLiteDataAdapter
                Case DBProvider.POSTGRESQL
                    DataAdapter = New NpgsqlDataAdapter
                Case DBProvider.ORACLE
                    DataAdapter = New OracleDataAdapter
                Case Else
                    DataAdapter = New OdbcDataAdapter
            End Select
            DataAdapter.SelectCommand = Command
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a copy of the current connection string with whichever listed provider name it
    ''' contains swapped for provider, leaving Connection unchanged. Each retry builds on the
    ''' previous attempt's string, so the name replaced is the one that attempt put in.
    ''' </summary>
    Function SetAccessProvider(ByVal provider As String) As String
        Dim cn As String = Connection.ConnectionString
        cn = cn.Replace("Microsoft.Jet.OLEDB.4.0", provider)
        cn = cn.Replace("Microsoft.ACE.OLEDB.10.0", provider)
        cn = cn.Replace("Microsoft.ACE.OLEDB.12.0", provider)
        cn = cn.Replace("Microsoft.ACE.OLEDB.14.0", provider)
        cn = cn.Replace("Microsoft.ACE.OLEDB.16.0", provider)
        Return cn
    End Function
    ''' <summary>
    ''' Access is first opened with the configured provider. On failure, each of the five provider
    ''' names is tried in turn in a new OleDbConnection until one opens; if the last also fails, its
    ''' error reaches the outer Catch and only its message is rethrown.
    ''' </summary>
    Public Sub OpenConnection()
        Try
            If ServerType = DBProvider.MsAccess Then
                Try
                    Connection.Open()
                    Return
                Catch ex As Exception
                    Try
                        Connection = New OleDbConnection(SetAccessProvider("Microsoft.Jet.OLEDB.4.0"))
                        Connection.Open()
                    Catch ex2 As Exception
                        Try
                            Connection = New OleDbConnection(SetAccessProvider("Microsoft.ACE.OLEDB.10.0"))
                            Connection.Open()
                        Catch ex3 As Exception
                            Try
                                Connection = New OleDbConnection(SetAccessProvider("Microsoft.ACE.OLEDB.12.0"))
                                Connection.Open()
                            Catch ex4 As Exception
                                Try
                                    Connection = New OleDbConnection(SetAccessProvider("Microsoft.ACE.OLEDB.14.0"))
                                    Connection.Open()
                                Catch ex5 As Exception
                                    Connection = New OleDbConnection(SetAccessProvider("Microsoft.ACE.OLEDB.16.0"))
                                    Connection.Open()
                                End Try
                            End Try
                        End Try
                    End Try
                    ' The retries replaced Connection, so an existing Command would still point at
                    ' the failed object; rebinding it keeps later executions on the connection
                    ' that opened.
                    If Command IsNot Nothing Then
                        Command.Connection = Connection
                    End If
                    Return
                End Try
            End If
            Connection.Open()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    'Closes connection to database
    Public Sub CloseConnection()
        Connection.Close()
    End Sub
    ''' <summary>
    ''' Creates a command only when none exists, so a Command left by InitializeTransaction is
    ''' reused with its text kept. SQL must not be Nothing, since ToUpper on it throws.
    ''' </summary>
    Public Sub InitializeCommand()
        If Command Is Nothing Then
            Try
                Command = Connection.CreateCommand()
                Command.CommandText = SQL
                If (Not SQL.ToUpper.StartsWith("SELECT ") _
                  And Not SQL.ToUpper.StartsWith("INSERT ") _
                  And Not SQL.ToUpper.StartsWith("UPDATE ") _
                  And Not SQL.ToUpper.StartsWith("DELETE ")) Then
                End If
            Catch ex As Exception
                'error in initializing database 
                Throw New Exception(ex.Message)
            End Try

        End If

    End Sub
    'Adds a new Parameter to command object
    Public Sub AddParameter(ByVal pName As String, ByVal dType As DbType, ByVal pSize As Integer, ByVal Value As Object)
        Try
            Dim param As DbParameter = Command.CreateParameter
            param.ParameterName = pName
            param.DbType = dType
            param.Size = pSize
            param.Value = Value
            Command.Parameters.Add(param)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    'fills dataset with data from db
    Public Sub FillDataSet(ByRef oDataSet As DataSet, ByVal TableName As String)
        Try
            Me.InitializeCommand()
            Me.InitializeDataAdapter()
            DataAdapter.Fill(oDataSet, TableName)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try
    End Sub
    'fills datatable with data from db
    Public Sub FillDataTable(ByRef oDataTable As DataTable, Optional pool As Boolean = False)
        Try
            Me.InitializeCommand()
            Me.InitializeDataAdapter()
            DataAdapter.Fill(oDataTable)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Command.Dispose()
            Command = Nothing
            DataAdapter.Dispose()
            DataAdapter = Nothing
        End Try
    End Sub
    'executes stored procedure and return value
    Public Function ExecuteStoredProcedure() As Integer
        Try
            Me.OpenConnection()
            Return Command.ExecuteNonQuery
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Me.CloseConnection()
        End Try
    End Function
    'Starts transaction block
    Public Sub InitializeTransaction()
        ' Does nothing while a Command exists, so no transaction is started if a command is
        ' already present. Otherwise the connection is opened and stays open until EndTransaction,
        ' and the new Command is tied to the transaction.
        If Command Is Nothing Then
            Try
                Me.OpenConnection()
                'create instance of transaction 
                Transaction = Connection.BeginTransaction()
                Command = (Connection.CreateCommand)
                Command.Transaction = Transaction
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End If
    End Sub
    'excute command text of transaction
    Public Sub ExecuteTransaction(ByVal Tsql As String)
        Try
            ' Each call replaces only the text of the shared Command, so parameters added earlier
            ' stay attached; a failure leaves the transaction open for RollbackTransaction.
            Command.CommandText = Tsql
            Command.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    'Commit sql commands
    Public Sub CommitTransaction()
        Try
            Transaction.Commit()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    'Rollback sql commands
    Public Sub RollbackTransaction()
        Try
            ' Any failure is discarded, so calling this with no active transaction, even with
            ' Transaction set to Nothing, returns quietly.
            Transaction.Rollback()
        Catch ex As Exception
        End Try
    End Sub
    'End transaction 
    Public Sub EndTransaction()
        Try
            ' This closes the connection. Command and Transaction are then released so that the
            ' next transaction or fill starts fresh.
            Me.CloseConnection()
        Catch ex As Exception
        End Try
        If Command IsNot Nothing Then
            Command.Dispose()
            Command = Nothing
        End If
        If Transaction IsNot Nothing Then
            Transaction.Dispose()
            Transaction = Nothing
        End If
    End Sub
    'Implements iDisposable.dispose
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Releases the reader and adapter before the command they use, and the command before the
        ' connection; disposedValue is set even when disposing is False, so any later call does
        ' nothing.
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

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
