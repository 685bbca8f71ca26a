' Wraps one OleDb connection to the Jet database at licdb so that callers can run SQL text or
' stored procedures. Callers set SQL, call InitializeCommand, add parameters, and then call
' FillDataSet, FillDataTable or ExecuteStoredProcedure. The Fill methods dispose and clear Command
' and DataAdapter when they finish, so the next query builds fresh objects. ExecuteStoredProcedure
' opens and closes the connection itself and leaves Command in place. Dispose releases the reader,
' adapter, command and connection in that order.
Imports System

Imports System.Data
Imports System.Data.OleDb

Public class AcBase
    implements IDisposable
	

    Public SQL As String

    Public Connection As OleDbConnection

    Public Command As OleDbCommand
    Public DataAdapter As OleDbDataAdapter
    Public DataReader As OleDbDataReader
    Private disposedValue As Boolean =  false


    Public Sub New()
	Dim ConnectionString As string = ""
		Try
			ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & licdb & "; User Id=admin; Password=;"
		Catch ex As Exception
	     	MsgBox(ex.Message,MsgBoxStyle.Critical,"Settings read error")
		End Try
		' The connection is created here but opened only by OpenConnection, or by the adapter
		' during Fill.
		Connection = New OleDbConnection(ConnectionString)
	End Sub

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me.DataReader Is Nothing Then
                    Me.DataReader.Close()
                    Me.DataReader = Nothing
                End If
                If Not Me.DataAdapter Is Nothing Then
                    Me.DataAdapter.Dispose()
                    Me.DataAdapter = Nothing
                End If
                If Not Me.Command Is Nothing Then
                    Me.Command.Dispose()
                    Me.Command = Nothing
                End If
                If Not Me.Connection Is Nothing Then
                    Me.Connection.Close()
                    Me.Connection.Dispose()
                    Me.Connection = Nothing
                End If
            End If
        End If
        ' The flag is set even when disposing is False, so any later Dispose call does nothing.
        Me.disposedValue = True
    End Sub

    Public Sub OpenConnection()
	    Try
			' Errors show a message and are then passed on to the caller.
			Connection.Open
		Catch ex As Exception
			MsgBox(ex.Message,MsgBoxStyle.OkOnly,"Open connection error")
			Throw
		End Try
	End Sub

	Public Sub CloseConnection()
		 Connection.Close
	End Sub
	Public Sub InitializeCommand()
		' A command that already exists is kept, so setting SQL again has no effect until a Fill
		' method or Dispose clears Command.
		If Command Is Nothing Then
			Try
				Command = New OleDbCommand(SQL, Connection)
				' Text that does not start with one of these four words and a space is run as a
				' procedure name. For example, "select * from t" becomes "SELECT * FROM T" and
				' runs as text.
				If ((SQL.ToUpper.StartsWith("SELECT ")=False) And (SQL.ToUpper.StartsWith("INSERT ")=False) And (SQL.ToUpper.StartsWith("UPDATE ")=False) And (SQL.ToUpper.StartsWith("DELETE ")=False)) Then Command.CommandType = CommandType.StoredProcedure
			Catch ex As Exception
				MsgBox(ex.Message)
			End Try
		End If
	End Sub

	Public Sub AddParameter(Name As String, Type As OleDbType, Size As Integer, Value As Object)
		Try
			Command.Parameters.Add(Name, Type, Size).Value = Value
		Catch ex As Exception
			MsgBox(ex.Message,MsgBoxStyle.OkOnly,"Parameter error")
		End Try
	End Sub

	Public Sub InitializeDataAdapter()
		Try
			DataAdapter = New OleDbDataAdapter
			DataAdapter.SelectCommand=Command
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub

	Public Sub FillDataSet(ByRef oDataSet As DataSet, TableName As String)

		Try
			InitializeCommand
			InitializeDataAdapter
			' The adapter opens the closed connection for the fill and then closes it again.
			DataAdapter.Fill(oDataSet, TableName)
		Catch ex As OleDbException
			' Only OleDbException is rewrapped as a plain Exception with the same message, and
			' other errors pass through unchanged.
			Throw New Exception (ex.Message, ex.InnerException)
		Finally
			Command.Dispose
			Command = Nothing
			DataAdapter.Dispose
			DataAdapter = Nothing
		End Try
	End Sub
	Public Sub FillDataTable(ByRef oDataTable As DataTable)

		Try
			InitializeCommand
			InitializeDataAdapter
			DataAdapter.Fill(oDataTable)
		Catch ex As OleDbException
			Throw New Exception (ex.Message, ex.InnerException)
		Finally
			Command.Dispose
			Command = Nothing
			DataAdapter.Dispose
			DataAdapter = Nothing
		End Try
	End Sub

	Public Function ExecuteStoredProcedure() As Integer
		Try
			OpenConnection
			' Command must already exist from InitializeCommand, and the return value is the
			' affected-row count.
			Return Command.ExecuteNonQuery
		Catch ex As Exception
			Throw New Exception (ex.Message, ex.InnerException)
		Finally
			CloseConnection
		End Try
	End Function

    Public Overloads Sub Dispose() implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
