''' <summary>
''' Declares public string sid plus private decimal and DataTable fields.
''' </summary>
Public Class FeeRegularize
    Public sid As String = ""
    Private payment, owed, fbal As Decimal
    Private dt, Feedt As New DataTable
    Private frem As Decimal
End Class
