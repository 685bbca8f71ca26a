Imports MySql.Data.MySqlClient
''' <summary>
''' Parameterised statements for the academic forms: values bind to @1, @2, ... in order.
''' </summary>
Public Module AcademicData
    ''' <summary>
    ''' Runs the statements of sqls (one or more, ";"-separated) in one transaction. Shows the error
    ''' and returns False when any statement fails (nothing is kept then).
    ''' </summary>
    Public Function RunParams(sqls As String, ParamArray values() As Object) As Boolean
        Using tr As New TalneVel
            Try
                tr.InitializeTransaction()
                tr.Command.CommandText = sqls
                For i As Integer = 0 To values.Length - 1
                    tr.Command.Parameters.AddWithValue("@" & (i + 1), If(values(i), DBNull.Value))
                Next
                tr.Command.ExecuteNonQuery()
                tr.CommitTransaction()
                Return True
            Catch ex As Exception
                tr.RollbackTransaction()
                MessageBox.Show(ex.Message, "Error saving data")
                Return False
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Reads the rows of a query whose values bind to @1, @2, ...; an error shows and gives an
    ''' empty table.
    ''' </summary>
    Public Function ParamTable(sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using rd As New TalneVel
            Try
                rd.SQL = sql
                rd.InitializeCommand()
                For i As Integer = 0 To values.Length - 1
                    rd.Command.Parameters.AddWithValue("@" & (i + 1), If(values(i), DBNull.Value))
                Next
                rd.OpenConnection()
                dt.Load(rd.Command.ExecuteReader())
                rd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error reading data")
            End Try
        End Using
        Return dt
    End Function
End Module
