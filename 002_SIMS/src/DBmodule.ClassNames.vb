' Builds display text and converted values from the school database and from grid contents. The
' Classname overloads and the series and stream lookups each follow the same pattern: open a
' TalneVel in a Using block, set its SQL, call InitializeCommand and then OpenConnection, and read
' at most one row through DataReader before closing the reader and the connection. When a step
' throws, the message is shown in a message box and the empty string set at the start is returned.
' The small helpers turn form text into booleans, numbers, marks and ranked positions.
' DGV_TO_EXCEL writes chosen DataGridView columns and cells into a new .xlsx file picked through a
' save dialog.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Drawing.Drawing2D
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.IO

Partial Module DBmodule

    ''' <summary>
    ''' Joins class_series to classes, series, streams and sections and filters on all three ids, so
    ''' only one class, series and stream combination matches. The name format depends on the
    ''' technical flag. A technical row with series "F3", level "2" and stream "A" gives "F3 - 2 A".
    ''' A general row with classname "Form 4", series "-" and stream "B" gives "Form 4 B".
    ''' </summary>
    Public Function Classname(ByVal cls As Integer, ByVal ser As Integer, ByVal strm As Integer) As String

        ' Stays empty and is returned as is when no row matches or when any database step throws.
        Dim rtr = ""
        Using db As New TalneVel
            Try
                With db
                    .SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical" &
                           " FROM class_series INNER JOIN classes ON (class_series.classes_id = classes.id)" &
                           " INNER JOIN series ON (class_series.series_id = series.id)" &
                           " INNER JOIN streams ON (class_series.streams_id = streams.id)" &
                           " INNER JOIN sections ON (classes.sections_id=sections.id)" &
                           " WHERE class_series.classes_id = " & cls & " AND class_series.series_id = " & ser & " AND class_series.streams_id = " & strm & ";"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    ' Only the first returned row is read; any further matching rows are ignored.
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        Dim cls_name As String
                        Dim cls_series As String
                        Dim cls_strm As String
                        rtr = ""

                        cls_name = .DataReader("classname").ToString
                        cls_series = .DataReader("series_name").ToString
                        cls_strm = .DataReader("name").ToString
                        ' A series or stream stored as "-" is dropped from the name together with
                        ' its separator.
                        If CBool(.DataReader("technical")) Then
                            rtr = IIf(cls_series = "-", "", cls_series & " - ") & .DataReader("level").ToString
                            rtr = rtr & IIf(cls_strm = "-", "", " " & cls_strm)
                        Else
                            rtr = cls_name
                            rtr = rtr & IIf(cls_series = "-", "", " " & cls_series)
                            rtr = rtr & IIf(cls_strm = "-", "", " " & cls_strm)
                        End If
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Composite class name build error")
            End Try
        End Using
        Return rtr

    End Function
    ''' <summary>
    ''' Reads coef from subject_offers for the current academic year. The series condition is added
    ''' only when ser is above zero, so 0 looks the coefficient up by subject and class alone, and
    ''' the Dlookup result then goes through xVal.
    ''' </summary>
    Public Function SubjectCoef(ByVal subj As Integer, ByVal cls As Integer, ByVal ser As Integer) As Decimal
        If ser > 0 Then
            Return xVal(Dlookup("coef", "subject_offers", "ay_id= " & CurrentAcadYear & " AND subjects_id=" & subj & " AND classes_id=" & cls & " AND series_id=" & ser, False))
        Else
            Return xVal(Dlookup("coef", "subject_offers", "ay_id= " & CurrentAcadYear & " AND subjects_id=" & subj & " AND classes_id=" & cls, False))
        End If

    End Function
    ''' <summary>
    ''' Runs the same join as the three-key overload but without the stream condition, and the
    ''' stream name is never appended. If the class and series exist under several streams, the
    ''' first row returned decides the name. For example, a technical series "F3" at level "2" gives
    ''' "F3 - 2".
    ''' </summary>
    Public Function Classname(ByVal cls As Integer, ByVal ser As Integer) As String

        Dim rtr = ""
        Using db As New TalneVel
            Try
                With db
                    .SQL = "SELECT classname, name, series_name, classes_id, series_id, streams_id, maximum, level, technical" &
                           " FROM class_series INNER JOIN classes ON (class_series.classes_id = classes.id)" &
                           " INNER JOIN series ON (class_series.series_id = series.id)" &
                           " INNER JOIN streams ON (class_series.streams_id = streams.id)" &
                           " INNER JOIN sections ON (classes.sections_id=sections.id)" &
                           " WHERE class_series.classes_id = " & cls & " AND class_series.series_id = " & ser & ";"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        Dim cls_name As String
                        Dim cls_series As String
                        rtr = ""
                        cls_name = .DataReader("classname").ToString
                        cls_series = .DataReader("series_name").ToString
                        If CBool(.DataReader("technical")) Then
                            rtr = IIf(cls_series = "-", "", cls_series & " - ") & .DataReader("level").ToString
                        Else
                            rtr = cls_name
                            rtr = rtr & IIf(cls_series = "-", "", " " & cls_series)
                        End If
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Composite class name build error")
            End Try
        End Using
        Return rtr

    End Function
    ''' <summary>
    ''' Reads the plain classname from classes alone, with no series or stream text, and returns ""
    ''' for an unknown id.
    ''' </summary>
    Public Function Classname(ByVal cls As Integer) As String

        Dim rtr = ""

        Using db As New TalneVel
            Try
                With db
                    .SQL = "SELECT classname FROM classes WHERE id = " & cls & ";"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        rtr = .DataReader("classname").ToString
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Class name retrieve error")
            End Try
        End Using
        Return rtr

    End Function
    ''' <summary>
    ''' Returns the series fullname rather than the short series_name that the Classname overloads
    ''' use, or "" when the id is not found.
    ''' </summary>
    Public Function Getspecialty(ByVal ser As Integer) As String

        Dim rtr = ""

        Using db As New TalneVel
            Try
                With db
                    .SQL = "SELECT fullname FROM series WHERE id = " & ser & ";"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        rtr = .DataReader("fullname").ToString
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Class name retrieve error")
            End Try
        End Using
        Return rtr

    End Function
    ''' <summary>
    ''' Returns the stream name for one id, or "" when no row exists.
    ''' </summary>
    Public Function GetStreamName(ByVal strm As Integer) As String
        Dim rtr = ""

        Using db As New TalneVel
            Try
                With db
                    .SQL = "SELECT name FROM streams WHERE id = " & strm & ";"
                    .InitializeCommand()
                    .OpenConnection()
                    .DataReader = .Command.ExecuteReader
                    If .DataReader.HasRows Then
                        .DataReader.Read()
                        rtr = .DataReader("name").ToString
                    End If
                    .DataReader.Close()
                    .CloseConnection()
                End With
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Class name retrieve error")
            End Try
        End Using
        Return rtr

    End Function
    ''' <summary>
    ''' Gives a rank as ordinal text, with English suffixes when lng is "en" and French suffixes
    ''' otherwise.
    ''' </summary>
    Public Function Position(ByVal rank As Integer) As String
        Dim rtr = ""
        If lng = "en" Then
            ' Ranks whose last two digits are 11 to 13 are forced to case 0, and all other ranks
            ' switch on their last digit; for example, 213 Mod 100 is 13, so it goes to case 0 and
            ' gives "213th".
            Select Case If(rank Mod 100 >= 11 AndAlso rank Mod 100 <= 13, 0, rank Mod 10)
                Case 0
                    rtr = rank & "th"
                ' A rank ending in 1 takes "st", and likewise 2 "nd" and 3 "rd", while those ending in
                ' 11, 12 and 13 fall to "th". For example, 42 gives "42nd" and 112 gives "112th".
                Case 1
                    rtr = rank & "st"
                Case 2
                    rtr = rank & "nd"
                Case 3
                    rtr = rank & "rd"
                Case Else
                    rtr = rank & "th"
            End Select
        Else
            ' The French branch looks only at the whole rank: 1 gives "1re", and every other
            ' nonzero rank takes "ème", so 2 gives "2ème" and 21 gives "21ème".
            Select Case rank
                Case 0
                    rtr = "0th"
                Case 1
                    rtr = rank & "re"
                Case Else
                    rtr = rank & "ème"
            End Select
        End If
        Return rtr
    End Function
    ''' <summary>
    ''' Compares after LCase, so "TRUE", "On" and "Oui" all count as true. Any other text, including
    ''' "yes", "0" and "", returns False.
    ''' </summary>
    Public Function Conv2bool(ByVal s As String) As Boolean
        Dim v As String
        v = LCase(s)
        If v = "true" Then Return True
        If v = "1" Then Return True
        If v = "on" Then Return True
        If v = "oui" Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Returns "" when the value's text is empty, which covers DBNull, and also when ToString
    ''' throws, as it does for Nothing. Every other value is returned unchanged as the same object.
    ''' </summary>
    Public Function ChkNull(ByVal vl As Object) As Object
        Try
            If (vl.ToString = "") Then Return ""
            Return vl
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Blank text is kept as "" rather than turned into zero, so an empty entry stays visibly empty
    ''' where the result is shown.
    ''' </summary>
    Public Function Str2Num(ByVal vl As String) As Object
        If (vl.ToString = "") Then Return ""
        Return xVal(vl)
    End Function
    ''' <summary>
    ''' Blank text gives 1 rather than 0. Any other text goes through xVal, and the result is
    ''' converted to Integer by the return type.
    ''' </summary>
    Public Function one(ByVal vl As String) As Integer
        If (vl.ToString = "") Then Return 1
        Return xVal(vl)
    End Function
    ''' <summary>
    ''' Blank text stays "", and any other value is formatted with two decimals, so 12.5 gives
    ''' "12.50" and 0.5 gives "0.50".
    ''' </summary>
    Public Function SMark(ByVal vl As String) As Object
        If (vl.ToString = "") Then Return ""
        Return Format(xVal(vl), "#0.00")
    End Function
    ''' <summary>
    ''' cols is a comma-separated list of grid column indexes in output order, and leaving it blank
    ''' exports every visible column. With withRowHeader set, row header values fill sheet column 1
    ''' and the data starts one column to the right.
    ''' </summary>
    Public Sub DGV_TO_EXCEL(ByVal DGV As DataGridView, Optional ByVal withRowHeader As Boolean = False, Optional ByVal cols As String = "")
        Try
            ' Set only after SaveAs returns, so the success message appears only when a file was
            ' written and not when the dialog is cancelled.
            Dim chk As Boolean = False
            Dim ofd As New System.Windows.Forms.SaveFileDialog()
            Dim col As Short
            Dim rw As Short
            With ofd
                .Filter = "Excel Files (*.xlsx)|*.xlsx"
                .FilterIndex = 4
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    Using pkg As New ExcelPackage()
                        Dim sheet = pkg.Workbook.Worksheets.Add("Sheet1")
                        Dim coldgv As String = ""
                        Dim sc() As String
                        Dim rowsp As Integer
                        ' Builds the default list from visible columns only; for example, visible
                        ' columns 0, 2 and 3 give "0,2,3".
                        If cols = "" Then
                            For col = 0 To DGV.Columns.Count - 1
                                If DGV.Columns(col).Visible = True Then
                                    cols += If(cols = "", col.ToString, "," & col)
                                End If
                            Next
                        End If
                        ' Ends up holding the last visible Fill column. If no such column exists
                        ' it keeps its default of 0, so grid column 0 then gets the wide width
                        ' when it is exported.
                        Dim dgvColSpan As Integer
                        For col = 0 To DGV.Columns.Count - 1
                            If DGV.Columns(col).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill And DGV.Columns(col).Visible Then
                                dgvColSpan = col
                            End If
                        Next
                        sc = cols.Split(",")
                        ' The first sheet column that receives grid data; sheet cells are 1-based,
                        ' so this is 2 when the row header occupies column 1.
                        rowsp = If(withRowHeader, 2, 1)
                        For col = 0 To sc.Length - 1
                            Dim rg As ExcelRange
                            rg = sheet.Cells(1, col + rowsp)
                            ' The Fill column gets width 36 and every other exported column gets
                            ' 13.
                            If CInt(Trim(sc(col))) = dgvColSpan Then
                                sheet.Column(col + rowsp).Width = 36
                            Else
                                sheet.Column(col + rowsp).Width = 13
                            End If

                            rg.Style.Font.Bold = True
                        Next
                        ' Header texts are written while the first grid row is processed, so a
                        ' grid with no rows produces a sheet with bold, sized but empty header
                        ' cells.
                        For rw = 0 To DGV.RowCount - 1
                            rowsp = 1
                            If withRowHeader Then
                                ' Grid row rw goes to sheet row rw + 2 because row 1 holds the
                                ' headers.
                                sheet.Cells(rw + 2, 1).Value = DGV.Rows(rw).HeaderCell.Value
                                rowsp = 2
                            End If
                            For col = 0 To sc.Length - 1
                                If rw = 0 Then
                                    Try
                                        sheet.Cells(rw + 1, col + rowsp).Value = DGV.Columns(CInt(Trim(sc(col)))).HeaderText

                                    Catch ex As Exception
                                    End Try
                                End If
                                ' Every value is written as text through ToString, so numbers
                                ' arrive in Excel as strings. A cell whose Value is Nothing, or an
                                ' entry in cols that is not a number, throws here and is
                                ' swallowed, which leaves that sheet cell blank.
                                Try
                                    sheet.Cells(rw + 2, col + rowsp).Value = DGV.Item(CInt(Trim(sc(col))), rw).Value.ToString()
                                Catch ex As Exception
                                End Try

                            Next
                        Next

                        ' Writes the workbook to the chosen path, and the Using block then
                        ' disposes the package.
                        pkg.SaveAs(New FileInfo(.FileName))
                        chk = True
                    End Using
                End If
                If chk Then
                    XMsgBox("Data Exported successfully", 0, "")
                End If

            End With

        Catch ex As Exception
            ' Errors outside the per-cell Try blocks, such as a failed SaveAs, end the export and
            ' are shown in a critical message box.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Data export error")
        End Try
    End Sub

End Module
