Imports System.Data
Imports System.Text
''' <summary>
''' Describes a database layout. GetCreateSQL joins one CREATE TABLE script per table.
''' </summary>
Public Class DatabaseSchemaClass
    Public DatabaseName As String
    Public Tables As List(Of table)

    Public Sub New(ByVal name As String)
        DatabaseName = name
        Tables = New List(Of table)
    End Sub

    Enum ColumnType
        [Boolean]
        VARCHAR
        INT
        [Double]
        [Date]
        DateTime
    End Enum

    Public Class Column
        Sub New(name As String)
            ' This overrides the field initializers, so a new column is NOT NULL unless changed.
            Nullable = False
            Unique = False
            ColumnName = name
        End Sub
        Public ColumnName As String
        Public Type As String = ""
        Public Dtype As DbType
        Public Nullable As Boolean = True
        Public DefaultValue As String = ""
        Public AutoNumber As Boolean = False
        Public PrimaryKey As Boolean = False
        Public Unique As Boolean = False
        Public size As String = ""
    End Class

    Public Class table
        Public TableName As String
        Public columns As List(Of Column)

        Public Sub New(ByVal name As String)
            TableName = name
            columns = New List(Of Column)
        End Sub


    End Class

    ''' <summary>
    ''' Type 0 leaves out column types and sizes. Type 3 leaves out AUTO_INCREMENT.
    ''' </summary>
    Public Function GetCreateSQL(Optional type As Integer = 4) As String
        Dim retval As New StringBuilder
        For i As Integer = 0 To Tables.Count - 1
            retval.Append(GetTableSchema(Tables(i), type))
        Next
        Return retval.ToString
    End Function

    ''' <summary>
    ''' A table or column name quoted for the engine, so names with spaces or reserved words such
    ''' as "order" stay one name: `a b` for MySQL, [a b] for Access and SQL Server, "a b" otherwise.
    ''' PostgreSQL's are lower-cased, as it folds the names unquoted.
    ''' </summary>
    Public Shared Function QuoteName(name As String, type As Integer) As String
        Select Case type
            Case TalneVel.DBProvider.MySQL : Return "`" & name.Replace("`", "``") & "`"
            Case TalneVel.DBProvider.MsAccess, TalneVel.DBProvider.SQLExpress, TalneVel.DBProvider.SQLServer : Return "[" & name.Replace("]", "]]") & "]"
            Case TalneVel.DBProvider.POSTGRESQL : Return """" & name.ToLower.Replace("""", """""") & """"
            Case Else : Return """" & name.Replace("""", """""") & """"
        End Select
    End Function

    Public Function NumberOfKeys(t As table) As Integer
        Dim retval As Integer = 0
        For i As Integer = 0 To t.columns.Count - 1
            If t.columns(i).PrimaryKey Then retval += 1
        Next
        Return retval
    End Function

    ''' <summary>
    ''' The column's type for the destination engine, e.g. varchar with size "50" gives VARCHAR(50).
    ''' PostgreSQL has no tinyint, unsigned, double, datetime, blob or enum types of MySQL's.
    ''' </summary>
    Private Function TypeText(c As Column, type As Integer) As String
        Dim t As String = c.Type.ToUpper, s As String = c.size
        If type = TalneVel.DBProvider.POSTGRESQL Then
            Select Case t
                Case "TINYINT" : t = If(s = "1", "BOOLEAN", "SMALLINT") : s = ""
                Case "INT", "INTEGER", "MEDIUMINT", "YEAR" : t = If(c.AutoNumber, "SERIAL", "INTEGER") : s = ""
                Case "BIGINT" : t = If(c.AutoNumber, "BIGSERIAL", "BIGINT") : s = ""
                Case "SMALLINT" : s = ""
                Case "DOUBLE", "FLOAT", "REAL" : t = "DOUBLE PRECISION" : s = ""
                Case "DATETIME", "TIMESTAMP" : t = "TIMESTAMP" : s = ""
                Case "TINYTEXT", "MEDIUMTEXT", "LONGTEXT", "ENUM", "SET" : t = "TEXT" : s = ""
                Case "BLOB", "TINYBLOB", "MEDIUMBLOB", "LONGBLOB", "BINARY", "VARBINARY" : t = "BYTEA" : s = ""
            End Select
        End If
        ' From PostgreSQL: bpchar is CHAR, bytea a blob elsewhere.
        If t = "BPCHAR" Then t = "CHAR"
        If t = "BYTEA" And type <> TalneVel.DBProvider.POSTGRESQL Then t = "LONGBLOB"
        If s.Length > 0 Then t &= "(" & s & ")"
        Return t
    End Function

    Public Function GetTableSchema(tbl As table, Optional type As Integer = 4) As String
        Dim retval As New StringBuilder
        Dim keys As String = ""
        retval.AppendLine("CREATE TABLE " & QuoteName(tbl.TableName, type) & "(")
        For i As Integer = 0 To tbl.columns.Count - 1
            Try

                If i > 0 Then
                    retval.AppendLine(", ")
                End If
                Dim c As Column = tbl.columns(i)
                retval.Append("   " & QuoteName(c.ColumnName, type) & " ")
                ' A lone INT or INTEGER key becomes auto-numbered. This sets the flag on the
                ' column object itself, so it stays set after the call.
                If c.PrimaryKey AndAlso (c.Type.ToUpper() = "INTEGER" Or c.Type.ToUpper = "INT") AndAlso NumberOfKeys(tbl) = 1 Then
                    c.AutoNumber = True
                End If
                If type <> TalneVel.DBProvider.MsAccess Then
                    retval.Append(TypeText(c, type))
                End If
                If c.Nullable Then
                Else
                    retval.Append(" NOT NULL")
                End If
                ' PostgreSQL numbers through its SERIAL types instead (TypeText).
                If c.AutoNumber AndAlso type <> TalneVel.DBProvider.SQLite AndAlso type <> TalneVel.DBProvider.POSTGRESQL Then
                    retval.Append(" AUTO_INCREMENT")
                End If

                ' A single key is marked inline. Composite keys are collected, so keys a and b end
                ' as PRIMARY KEY (a, b).
                If c.PrimaryKey And NumberOfKeys(tbl) = 1 Then
                    retval.Append(" PRIMARY KEY")
                ElseIf c.PrimaryKey Then
                    If keys.Length > 0 Then
                        keys += ", "
                    End If
                    keys += QuoteName(c.ColumnName, type)
                End If
                ' The default is added as written, so text defaults must carry their own quotes.
                If c.DefaultValue.Length > 0 Then
                    retval.Append(" DEFAULT " & c.DefaultValue)
                End If
                If c.Unique Then
                    retval.Append(" UNIQUE")
                End If
            Catch ex As Exception
                ' The error is shown and the loop goes on with the next column.
                MessageBox.Show(ex.Message, "Error getting create script")
            End Try

        Next
        If NumberOfKeys(tbl) > 1 Then
            retval.Append(", ")
            retval.AppendLine()
            retval.Append("   PRIMARY KEY (" & keys & ")")
        End If

        retval.AppendLine()
        retval.AppendLine(");")
        retval.AppendLine()
        Return retval.ToString

    End Function
End Class
