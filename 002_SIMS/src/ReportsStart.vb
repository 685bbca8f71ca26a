''' <summary>
''' Globals read by the printouts (class lists, report cards, the DEMO watermark, ID cards) that
''' no other code creates. SetPrintGlobals runs once at start; Student_ID_Cards sets IDTemplate from
''' the ID card template setting.
''' </summary>
Public Module ReportsStart
    Public Sub SetPrintGlobals()
        MKS = New DataTable
        GTable = New DataTable
        GenAvg = New DataTable
        clx = New DataTable
        ' LoadRegClx binds the class lists by these two names; columns 2-4 hold the class, series and stream ids.
        clx.Columns.Add("class")
        clx.Columns.Add("Sqlwhere")
        For i As Integer = 2 To 4
            clx.Columns.Add()
        Next
        WMFont = New Font("Arial", 120, FontStyle.Bold)
        WMBrush = New SolidBrush(Color.FromArgb(60, Color.Gray))
        Try
            BarcodeCode39()
        Catch ex As ArgumentException
        End Try
        IDTemplate = 1
        ' Print to PDF of the report cards writes under it; batch printing lets the user choose another.
        PrintDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Sub

    ''' <summary>
    ''' Runs sql with its values passed as parameters @p0, @p1, ... and returns the rows.
    ''' </summary>
    Public Function ParamTable(sql As String, ParamArray vals() As Object) As DataTable
        Dim dt As New DataTable
        Using L As New TalneVel
            L.SQL = sql
            L.InitializeCommand()
            For i As Integer = 0 To vals.Length - 1
                L.Command.Parameters.AddWithValue("@p" & i, vals(i))
            Next
            L.OpenConnection()
            dt.Load(L.Command.ExecuteReader())
            L.CloseConnection()
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Runs a statement with its values passed as parameters @p0, @p1, ...
    ''' </summary>
    Public Sub ParamExec(sql As String, ParamArray vals() As Object)
        Using L As New TalneVel
            L.SQL = sql
            L.InitializeCommand()
            For i As Integer = 0 To vals.Length - 1
                L.Command.Parameters.AddWithValue("@p" & i, vals(i))
            Next
            L.OpenConnection()
            L.Command.ExecuteNonQuery()
            L.CloseConnection()
        End Using
    End Sub
End Module
