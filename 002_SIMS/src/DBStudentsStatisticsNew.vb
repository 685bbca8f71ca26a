' Two near-identical classes print a landscape statistics report and count, per subject, the
' classes that have results. In each class, PrintStat fills the rat array, attaches the
' StatisticPage handler to printDocument1 and then sends the document to the printer or to a
' preview, according to the public preview flag set beforehand. CountClasses runs a grouped SQL
' query through a TalneVel connection for the current sequence and academic year. Dispose releases
' the shared DataTables and detaches the page handler that PrintStat attached. DeptStatistics also
' builds SQL expressions for term averages in mkT and uses fourteen rat entries instead of twelve.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Public Class Department_statistics2 : Implements IDisposable
    Dim printDocument1 As PrintDocument
    Dim printPreviewDialog1 As PrintPreviewDialog
    Dim printDialog1 As PrintDialog


    ''' <summary>
    ''' When True, PrintStat shows a maximized preview window instead of sending the document
    ''' straight to the printer.
    ''' </summary>
    Public preview As Boolean
    Public longname As Boolean
    Public All As Boolean
    Public SBJ As DataTable
    Dim Classes As DataTable
    Dim TB As DataTable
    Dim MyLabel, MyData As Font
    Dim student() As String
    Dim Cycle As Integer
    Public StatType As String
    Dim cols() As Integer
    Dim rat() As Double
    Dim labs() As String
    Dim sf As StringFormat
    Dim R As Rectangle
    Dim pn As Pen
    Dim Rind, cindex, csec As Integer
    Dim xr() As Integer
    ''' <summary>
    ''' Prints only if the user confirms the print dialog; any exception raised while printing or
    ''' previewing is shown in a message box rather than passed on.
    ''' </summary>
    Public Sub PrintStat()
        printDialog1.UseEXDialog = True
        ' Assigns indexes 0 to 11, so rat must already hold at least twelve slots or this throws
        ' IndexOutOfRangeException; entry 0 is twice the common value of 1.
        rat(0) = 2
        rat(1) = 0.7
        rat(2) = 1
        rat(3) = 1
        rat(4) = 1
        rat(5) = 1
        rat(6) = 1
        rat(7) = 1
        rat(8) = 1
        rat(9) = 1
        rat(10) = 1
        rat(11) = 1

        ' PaperSize dimensions are in hundredths of an inch, so this page is 8.3 by 11.5 inches
        ' before being turned to landscape.
        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150) 'definePagesize
        printDocument1.DefaultPageSettings.Landscape = True 'csLandscape or Portrait
        ' The handler is detached in Dispose, which keeps the document from holding a reference
        ' back to this object.
        AddHandler printDocument1.PrintPage, AddressOf StatisticPage
        printDocument1.DocumentName = "General Result Statistics"

        Try
            ' Show the printDialog object and show 
            ' the print dialog to the user.
            If printDialog1.ShowDialog = DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                ' Applied again after the dialog's settings are copied in, so the report stays
                ' landscape whatever orientation the user picked.
                printDocument1.DefaultPageSettings.Landscape = True
                If preview Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = myicon
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Title:="Departmental Statistics2 print error")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the number of classes that have results for subjCode in the current sequence and
    ''' academic year, or the count reached so far if the query fails.
    ''' </summary>
    Private Function CountClasses(subjCode As String) As Integer
        Dim i As Integer = 0
        Using lnx As New TalneVel
            Try
                ' The server computes per-class figures (entries at or above 12, from 10 up to 12,
                ' below 10, and per gender_id at or above 10), but only the number of grouped rows
                ' is used below, so one row means one class name.
                lnx.SQL = "SELECT classname, count(*) as enrolment, max(seq" & CurrentSeq & ") as mx, min(seq" & CurrentSeq & ") as mn, avg(seq" & CurrentSeq &
                    ") as av, SUM(if(seq" & CurrentSeq & " >= 0 , 1, 0)) AS s, SUM(if(seq" & CurrentSeq & " >= 12, 1, 0)) AS p, SUM(if(seq" & CurrentSeq &
                              " < 12 AND seq" & CurrentSeq & " >= 10, 1, 0)) AS a, SUM(if(seq" & CurrentSeq & " < 10 , 1, 0)) AS f, SUM(if(seq" & CurrentSeq &
                              " >= 10 AND gender_id = 2, 1, 0)) AS girls, SUM(if(seq" & CurrentSeq & " >= 10 AND gender_id = 1, 1, 0)) AS boys, SUM(if(seq" &
                              CurrentSeq & " >= 10 , 1, 0)) AS tot  FROM `results`, classes, students WHERE registration_students_snum=snum AND id=classes_id AND subjects_id=@subj" &
                              " AND registration_acadyears_id=" & CurrentAcadYear & " GROUP BY classname"
                lnx.InitializeCommand()
                Dim subjParam = lnx.Command.CreateParameter()
                subjParam.ParameterName = "@subj"
                subjParam.Value = subjCode
                ' Only the subject code is passed as a parameter; CurrentSeq and CurrentAcadYear
                ' are concatenated into the text and must be plain numbers to form valid column
                ' names and values.
                lnx.Command.Parameters.Add(subjParam)
                lnx.OpenConnection()
                lnx.DataReader = lnx.Command.ExecuteReader
                i = 0
                If lnx.DataReader.HasRows Then
                    While lnx.DataReader.Read
                        i += 1
                    End While
                End If
                lnx.DataReader.Close()
                lnx.CloseConnection()
            Catch es As Exception
                MessageBox.Show(es.Message, "Error Counting classes")

            End Try
        End Using
        ' After an error has been reported, i still holds the rows read before the failure, which
        ' is zero if the reader never opened.
        Return i
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposedValue guard makes repeated Dispose calls do nothing after the first, so each
        ' table is disposed only once.
        If Not Me.disposedValue Then
            SBJ.Dispose()
            Classes.Dispose()
            TB.Dispose()

            RemoveHandler printDocument1.PrintPage, AddressOf StatisticPage
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

Partial Public Class DeptStatistics : Implements IDisposable
    Dim printDocument1 As PrintDocument
    Dim printPreviewDialog1 As PrintPreviewDialog
    Dim printDialog1 As PrintDialog


    Public preview As Boolean
    Public longname As Boolean
    Public All As Boolean
    Public SBJ As DataTable
    Dim Classes As DataTable
    Dim TB As DataTable
    Dim MyLabel, MyData As Font
    Dim student() As String
    Dim Cycle As Integer
    Public StatType As String
    Dim cols() As Integer
    Dim rat() As Double
    Dim labs() As String
    Dim sf As StringFormat
    Dim R As Rectangle
    Dim pn As Pen
    Dim Rind, cindex, csec As Integer
    Dim xr() As Integer
    Public Sub PrintStat()
        printDialog1.UseEXDialog = True
        ' This report uses indexes 0 to 13, so rat needs at least fourteen slots; entries 5 to 7
        ' are wider than the default of 1.
        rat(0) = 2
        rat(1) = 0.5
        rat(2) = 0.5
        rat(3) = 0.5
        rat(4) = 1
        rat(5) = 1.2
        rat(6) = 1.2
        rat(7) = 1.2
        rat(8) = 1
        rat(9) = 1
        rat(10) = 1
        rat(11) = 1
        rat(12) = 1
        rat(13) = 1

        printDocument1.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150) 'definePagesize
        printDocument1.DefaultPageSettings.Landscape = True 'csLandscape or Portrait
        AddHandler printDocument1.PrintPage, AddressOf StatisticPage
        printDocument1.DocumentName = "General Result Statistics"

        Try
            ' Show the printDialog object and show 
            ' the print dialog to the user.
            If printDialog1.ShowDialog = DialogResult.OK Then
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                printDocument1.DefaultPageSettings.Landscape = True
                If preview Then
                    printPreviewDialog1.Document = printDocument1
                    printPreviewDialog1.Icon = myicon
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowInTaskbar = False
                    printPreviewDialog1.ShowDialog()
                Else
                    printDocument1.Print()
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Title:="General Statistics print error")
        End Try
    End Sub
    ''' <summary>
    ''' Returns SQL for a term average: the stored column name when DynamicExams is set, otherwise a
    ''' weighted mean of the term's two sequences and its exam, where each null mark is left out of
    ''' both the sum and the divisor.
    ''' </summary>
    Private Function mkT(tm As Integer) As String
        If DynamicExams Then Return "term" & tm & "Avg"
        ' If all three marks are null, the divisor adds up to zero for that row.
        Dim res As String = "((IF(seq1 IS NOT NULL,seq1*r1,0)+IF(seq2 IS NOT NULL,seq2*r2,0)+IF(exam1 IS NOT NULL,exam1*r3,0))/(IF(seq1 IS NOT NULL,r1,0)+IF(seq2 IS NOT NULL,r2,0)+IF(exam1 IS NOT NULL,r3,0)))"
        ' Term tm covers sequences 2tm-1 and 2tm and exam tm; for example, tm = 2 turns seq1, seq2
        ' and exam1 into seq3, seq4 and exam2.
        res = res.Replace("seq1", "seq" & (tm * 2) - 1)
        res = res.Replace("seq2", "seq" & tm * 2)
        res = res.Replace("exam1", "exam" & tm)

        ' The weights come from xr(0) to xr(2) and are turned into text here; with xr = {1, 1, 2}
        ' and all marks present, term 2 becomes (seq3*1 + seq4*1 + exam2*2) / 4.
        res = res.Replace("r1", xr(0))
        res = res.Replace("r2", xr(1))
        res = res.Replace("r3", xr(2))

        Return res
    End Function
    ''' <summary>
    ''' Works the same way as Department_statistics2.CountClasses: it returns the number of grouped
    ''' class rows for the subject, and the aggregate columns are not read.
    ''' </summary>
    Private Function CountClasses(subjCode As String) As Integer
        Dim i As Integer = 0
        Using lnx As New TalneVel
            Try
                lnx.SQL = "SELECT classname, count(*) as enrolment, max(seq" & CurrentSeq & ") as mx, min(seq" & CurrentSeq & ") as mn, avg(seq" & CurrentSeq &
                    ") as av, SUM(if(seq" & CurrentSeq & " >= 0 , 1, 0)) AS s, SUM(if(seq" & CurrentSeq & " >= 12, 1, 0)) AS p, SUM(if(seq" & CurrentSeq &
                              " < 12 AND seq" & CurrentSeq & " >= 10, 1, 0)) AS a, SUM(if(seq" & CurrentSeq & " < 10 , 1, 0)) AS f, SUM(if(seq" & CurrentSeq &
                              " >= 10 AND gender_id = 2, 1, 0)) AS girls, SUM(if(seq" & CurrentSeq & " >= 10 AND gender_id = 1, 1, 0)) AS boys, SUM(if(seq" &
                              CurrentSeq & " >= 10 , 1, 0)) AS tot  FROM `results`, classes, students WHERE registration_students_snum=snum AND id=classes_id AND subjects_id=@subj" &
                              " AND registration_acadyears_id=" & CurrentAcadYear & " GROUP BY classname"
                lnx.InitializeCommand()
                Dim subjParam = lnx.Command.CreateParameter()
                subjParam.ParameterName = "@subj"
                subjParam.Value = subjCode
                lnx.Command.Parameters.Add(subjParam)
                lnx.OpenConnection()
                lnx.DataReader = lnx.Command.ExecuteReader
                i = 0
                If lnx.DataReader.HasRows Then
                    While lnx.DataReader.Read
                        i += 1
                    End While
                End If
                lnx.DataReader.Close()
                lnx.CloseConnection()
            Catch es As Exception
                MessageBox.Show(es.Message, "Error Counting classes")

            End Try
        End Using
        Return i
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' As in the other class, this releases the three tables and the PrintPage handler only on
        ' the first call.
        If Not Me.disposedValue Then
            SBJ.Dispose()
            Classes.Dispose()
            TB.Dispose()

            RemoveHandler printDocument1.PrintPage, AddressOf StatisticPage
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
