Imports MySql.Data.MySqlClient
''' <summary>
''' Parameterised statements for the academic forms: values bind to @1, @2, ... in order.
''' </summary>
Public Module AcademicData
    ''' <summary>
    ''' The test names and percentages a class's subject offers carry (seq1name ... ex3percent).
    ''' A new offer copies them from another offer of the same class.
    ''' </summary>
    Public Const OfferTestCols As String = "seq1name, seq1percent, seq2name, seq2percent, ex1name, ex1percent, seq3name, seq3percent, seq4name, seq4percent, ex2name, ex2percent, seq5name, seq5percent, seq6name, seq6percent, ex3name, ex3percent"

    ''' <summary>
    ''' Gives every student registered this year in the class and series a results row for the
    ''' subject (its coefficient updated when the row exists). Values: @1 subject, @2 class,
    ''' @3 series, @4 year, @5 coef.
    ''' </summary>
    Public Const InsertResultsSql As String = "INSERT INTO results (subjects_id, registration_acadyears_id, registration_students_snum, classes_id, coef) SELECT @1, acadyears_id, students_snum, @2, @5 FROM registration WHERE acadyears_id=@4 AND class_series_classes_id=@2 AND class_series_series_id=@3 ON DUPLICATE KEY UPDATE coef=@5;"
    ''' <summary>
    ''' Runs the statements of sqls (one or more, ";"-separated) in one transaction. Shows the error
    ''' and returns False when any statement fails (nothing is kept then).
    ''' </summary>
    Public Function AcadRun(sqls As String, ParamArray values() As Object) As Boolean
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
    Public Function AcadTable(sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using rd As New TalneVel
            Try
                rd.SQL = sql
                rd.InitializeCommand()
                For i As Integer = 0 To values.Length - 1
                    rd.Command.Parameters.AddWithValue("@" & (i + 1), If(values(i), DBNull.Value))
                Next
                rd.OpenConnection()
                Using da As New MySqlDataAdapter(rd.Command)
                    da.Fill(dt)
                End Using
                rd.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error reading data")
            End Try
        End Using
        Return dt
    End Function
End Module
