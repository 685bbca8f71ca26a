''' <summary>
''' Builds one StudentSelect per cList entry, gives it the shared StudentDT and ReportType, calls
''' PrintBatch, and sets complete once every entry has printed.
''' </summary>
Public Class BatchProcessor

    Public StudentDT As DataTable
    Public cList As List(Of String)
    Public complete As Boolean = False
    Public ReportType As Integer = -1
    Public preview As Boolean
    Public Total As Integer = 0
    Public Done As Integer = 0

    Public Sub New()
        complete = False
        Total = 0
        Done = 0
    End Sub

    Public Sub StartPrint()
        For i As Integer = 0 To cList.Count - 1 Step 1
            ' An entry such as "5-2-1" gives cls 5, ser 2 and strm 1; fewer parts or non-numeric
            ' text throws.
            Dim CSR() As String = cList(i).Split("-"c)
            Dim Report As New StudentSelect(False)
            If i > 0 Then
                ' Only the first entry keeps firstClass at its default.
                Report.firstClass = False
            End If
            Report.BatchPdf = True
            Report.cls = CInt(CSR(0))
            Report.ser = CInt(CSR(1))
            Report.strm = CInt(CSR(2))
            Report.StudentDT = StudentDT
            Report.ReportType = ReportType
            Report.PrintBatch()
        Next
        complete = True
    End Sub
End Class
