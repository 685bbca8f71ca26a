' Menu handlers for the classes panel that export class lists to Excel and open report and
' management dialogs for the class selected in listView3. Most handlers read the selected item's
' sub-items 4, 5 and 6 as class, series and stream ids and pass them to a dialog or report object.
' The prospective class list handler walks class_series, asks PrevClass for each class's feeder
' class, builds one student query per class, and writes a styled workbook per class through
' ExportCLToExcel. The spider export builds one worksheet per series of the selected class from
' mCalculator results. Errors are mostly shown in message boxes rather than rethrown.
Imports MySql.Data.MySqlClient
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Partial Public Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds one "class-series-stream" key per visible class_series row, e.g. "3-2-1", so each
    ''' stream is its own entry, then hands the whole list to ExportCC_for_CS.
    ''' </summary>
    Sub ForSchoolSectionToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim cslist As New List(Of String), classes_series As DataTable
        classes_series = getdatatable("SELECT * FROM class_series WHERE visible = 1")
        For Each r As DataRow In classes_series.Rows
            cslist.Add(String.Format("{0}-{1}-{2}", r("classes_id"), r("series_id"), r("streams_id")))
        Next
        ExportCC_for_CS(cslist)
    End Sub

    Sub NextYearPropectiveClassListToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim fb As New FolderBrowserDialog()
        If fb.ShowDialog(Me) = DialogResult.OK Then
            ' Files go into a subfolder of the chosen folder; an existing subfolder is reused and
            ' same-named workbooks in it are replaced.
            Dim filedir As String = fb.SelectedPath + "\pospective class list"
            If Not Directory.Exists(filedir) Then
                Directory.CreateDirectory(filedir)
            End If
            Dim acadyear = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear)
            ' Keeps only the first four characters as the start year; a start year N gives the
            ' label "N+1-N+2". Val returns 0 for non-numeric text, which would give "1-2".
            acadyear = acadyear.Substring(0, 4)
            Dim nextacadyear As String = String.Format("{0}-{1}", Val(acadyear) + 1, Val(acadyear) + 2)


            ' Grouping by class and series collapses streams, so one workbook is written per class
            ' and series. The same table is passed to PrevClass, which reads its next_cs_name
            ' column.
            Dim DT = getdatatable("SELECT * FROM class_series GROUP BY classes_id, series_id")
            Dim clsName As String, filename As String
            For i As Integer = 0 To DT.Rows.Count - 1
                Dim prcls As String = PrevClass(DT.Rows(i)("classes_id"), DT.Rows(i)("series_id"), DT)
                ' Selects this year's students in the target class with ccd3=5, shown as status
                ' OR; every other row gets OP. The opening parenthesis is left open so the
                ' feeder-class condition can be appended, and the ORDER BY line closes it.
                Dim sql As String = String.Format("SELECT snum, UID, sname, IF(gender_id=1, 'M', 'F') as Sex, concat('', dob) as dob, pob, IF(ccd3=5,'OR','OP') as status FROM registration INNER JOIN students ON (snum=students_snum) WHERE acadyears_id={0} AND ((class_series_classes_id={1} AND class_series_series_id={2} AND ccd3=5)", CurrentAcadYear, DT.Rows(i)("classes_id"), DT.Rows(i)("series_id"))
                ' When a feeder class exists, its students with ccd3 of 4, 7 or NULL are added.
                ' With no feeder class, only the ccd3=5 students are listed.
                If prcls.Length > 0 Then
                    Dim prc = prcls.Split("-"c)
                    sql += String.Format(" OR (class_series_classes_id={0} AND class_series_series_id={1} AND (ccd3 IN (4,7) OR ccd3 IS NULL))", prc(0), prc(1))
                End If
                sql += ") ORDER BY LOWER(sname)"
                Dim ClassData = getdatatable(sql)
                ClassData.TableName = "Students"
                ' These renames follow the column order of the SELECT above, so changing the
                ' select list means changing these lines too.
                ClassData.Columns(0).ColumnName = "Reg. Num."
                ClassData.Columns(1).ColumnName = "Matricule"
                ClassData.Columns(2).ColumnName = "Student Name"
                ClassData.Columns(3).ColumnName = "Sex"
                ClassData.Columns(4).ColumnName = "Date of Birth"
                ClassData.Columns(5).ColumnName = "Place of Birth"
                ClassData.Columns(6).ColumnName = "Status"
                clsName = Classname(DT.Rows(i)("classes_id"), DT.Rows(i)("series_id"))
                filename = clsName
                filename = filedir + "\" + SanitizeFilename(clsName) + ".xlsx"
                ' The first school name becomes the sheet title. No error handling surrounds this
                ' call, so an exception ends the whole loop.
                ExportCLToExcel(ClassData, filename, Schoolnames(0), clsName, nextacadyear, "Prospecive Class list")
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes a plain workbook with one sheet named after the table's TableName, with headers on
    ''' row 1 and autofitted columns. Failures are reported in a message box rather than thrown.
    ''' </summary>
    Sub ExportClassList(fn As String, DT As DataTable, ay As String, clsname As String)
        Try
            Using pck As New ExcelPackage()
                'Create the worksheet 
                Dim ws As ExcelWorksheet = pck.Workbook.Worksheets.Add(DT.TableName)
                'Load the datatable into the sheet, starting from cell A1. Print the column names on row 1
                ws.Cells("A1").LoadFromDataTable(DT, True)
                'Autofit columns
                ws.Cells(ws.Dimension.Address).AutoFitColumns()
                Dim xlFile As New FileInfo(fn)
                ' Deletes any existing file first so SaveAs writes a fresh workbook in its place.
                If xlFile.Exists Then
                    xlFile.Delete()
                End If
                pck.SaveAs(xlFile)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error exporting class list")
        End Try
    End Sub

    ''' <summary>
    ''' Lays out rows 1 to 3 as a title block, leaves row 4 empty, puts column headers on row 5 and
    ''' data from row 6. It has no Try block, so exceptions reach the caller.
    ''' </summary>
    Sub ExportCLToExcel(dataTable As DataTable, filePath As String, schoolName As String, className As String, academicYear As String, reportTitle As String)
        Using package As New ExcelPackage()
            'Create a worksheet.
            Dim worksheet As ExcelWorksheet = package.Workbook.Worksheets.Add("Report")
            ' The sheet-wide font is set first; the title cells below then override size, weight
            ' and colour.
            worksheet.Cells().Style.Font.Name = "Segoe UI"
            worksheet.Cells().Style.Font.Size = 11
            'Populate the header.
            worksheet.Cells("A1").Value = schoolName.ToUpper()
            worksheet.Cells("A1").Style.Font.Size = 16
            worksheet.Cells("A1").Style.Font.Bold = True
            worksheet.Cells("A1").Style.Font.Color.SetColor(Color.FromArgb(31, 78, 121))

            worksheet.Cells("A2").Value = String.Format("Academic Year: {0}           Class: {1}", academicYear, className)
            worksheet.Cells("A2").Style.Font.Italic = True

            worksheet.Cells("A3").Value = reportTitle
            worksheet.Cells("A3").Style.Font.Size = 13
            worksheet.Cells("A3").Style.Font.Bold = True

            'Merge for the top 3 rows of the sheet.
            With worksheet
                ' Each title row is merged across as many columns as the table has, so the title
                ' spans exactly the data width.
                For c As Int32 = 1 To 3
                    Dim col_count = dataTable.Columns.Count
                    .Cells(c, 1, c, col_count).Merge = True
                Next
            End With
            'Declare helper variables for rows and formatted columns.
            Dim row As Integer, col As Integer
            'Set Header Row.
            row = 5

            For col = 0 To dataTable.Columns.Count - 1
                With worksheet.Cells(row, col + 1)
                    .Value = dataTable.Columns(col).ColumnName
                    .Style.Font.Bold = True
                    .Style.Font.Color.SetColor(Color.White)
                    .Style.Fill.PatternType = ExcelFillStyle.Solid
                    .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(31, 78, 121))
                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    .Style.VerticalAlignment = ExcelVerticalAlignment.Center
                    .Style.Border.BorderAround(ExcelBorderStyle.Thin, Color.Gainsboro)
                End With
            Next
            worksheet.Row(row).Height = 26
            'Populate data
            row += 1
            For Each dr As DataRow In dataTable.Rows
                For col = 0 To dataTable.Columns.Count - 1
                    With worksheet.Cells(row, col + 1)
                        .Value = dr(col)
                        .Style.Fill.PatternType = ExcelFillStyle.Solid
                        ' Banding follows the sheet row number, not the data index. The first data
                        ' row is row 6, which is even and gets the light grey fill; row 7 is
                        ' white, and so on.
                        If row Mod 2 = 0 Then
                            .Style.Fill.BackgroundColor.SetColor(Color.FromArgb(242, 244, 247))
                        Else
                            .Style.Fill.BackgroundColor.SetColor(Color.White)
                        End If
                        .Style.Border.BorderAround(ExcelBorderStyle.Thin, Color.Gainsboro)
                        .Style.VerticalAlignment = ExcelVerticalAlignment.Center
                        ' Only Decimal, Double and Int32 values are right-aligned. Other numeric
                        ' types such as Int64 keep the default alignment, and NULL cells are
                        ' skipped before GetType would be called.
                        If Not IsDBNull(dr(col)) Then
                            Select Case Type.GetTypeCode(dr(col).GetType())
                                Case TypeCode.Decimal, TypeCode.Double, TypeCode.Int32
                                    .Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                            End Select
                        End If
                    End With
                Next
                worksheet.Row(row).Height = 20
                row += 1
            Next

            worksheet.View.ShowGridLines = True
            For col = 1 To dataTable.Columns.Count
                worksheet.Column(col).AutoFit()
                ' AutoFit sizes to content, and the extra 4 units add padding.
                worksheet.Column(col).Width = worksheet.Column(col).Width + 4
            Next
            ' An existing file is deleted so SaveAs replaces it rather than failing.
            Dim xlFile As New FileInfo(filePath)
            If xlFile.Exists Then
                xlFile.Delete()
            End If
            package.SaveAs(xlFile)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the "class-series" key of the row whose next_cs_name equals "c-s". The loop does not
    ''' stop early, so the last matching row wins. With no such row, it falls back to the row with
    ''' class c-1 and the same series, e.g. c=4, s=2 gives "3-2" if a 3/2 row exists. If neither is
    ''' found, it returns an empty string.
    ''' </summary>
    Function PrevClass(ByVal c As Integer, ByVal s As Integer, ByVal DT As DataTable) As String
        PrevClass = ""
        For i = 0 To DT.Rows.Count - 1
            If DT.Rows(i)("next_cs_name").ToString = String.Format("{0}-{1}", c, s) Then
                PrevClass = String.Format("{0}-{1}", DT.Rows(i)("classes_id").ToString, DT.Rows(i)("series_id").ToString)
            End If
        Next
        If PrevClass = "" Then
            For i = 0 To DT.Rows.Count - 1
                ' Compares the row's Object values with Integers through late binding. Because And
                ' is used, both sides are always evaluated.
                If DT.Rows(i)("classes_id") = c - 1 And DT.Rows(i)("series_id") = s Then
                    PrevClass = String.Format("{0}-{1}", DT.Rows(i)("classes_id").ToString, DT.Rows(i)("series_id").ToString)
                End If
            Next
        End If
    End Function
    Sub Label1Click(sender As Object, e As EventArgs)
        ' Reuses the show/hide handler, which ignores its sender and arguments, so passing Nothing
        ' is fine.
        ShowHideClassesToolStripMenuItemClick(Nothing, Nothing)
    End Sub

    Sub AddStreamToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' An ind of -1 or less means no class is selected, so nothing happens.
        If ind <= -1 Then
            Exit Sub
        End If
        Try
            Dim it As ListViewItem = listView3.Items(ind)
            Dim cls As New Direct_Streams()
            ' Sub-items 4 and 5 hold the class and series ids. The class list is reloaded only
            ' when the dialog reports OK.
            cls.cls = it.SubItems(4).Text
            cls.ser = it.SubItems(5).Text
            cls.ShowDialog()
            If cls.OK Then
                LoadClasses()
            End If
            it = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Sub ToolStripMenuItem2Click(sender As Object, e As EventArgs)
        Dim cls As New ClearNames
        cls.ShowDialog(Me)
        If cls.OK Then
        End If
        cls.Dispose()
    End Sub

    Sub ShowHideClassesToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim cls As New Show_Hide_Classes()
        cls.ShowDialog(Me)
        ' The class list is reloaded only when the dialog reports a change; the dialog is disposed
        ' either way.
        If cls.OK Then
            LoadClasses()
        End If
        cls.Dispose()
    End Sub

    Sub BroadSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        If ind <= -1 Then
            Exit Sub
        End If
        Dim it As ListViewItem = listView3.Items(ind)
        Try
            ' The Using block disposes the SpreadSheet even if printing throws. With preview set,
            ' the broadsheet for the selected class, series and stream is shown for the current
            ' year and term.
            Using cls As New SpreadSheet()
                cls.AcadYear = CurrentAcadYear
                cls.cterm = CurrentTerm
                cls.cls = it.SubItems(4).Text
                cls.ser = it.SubItems(5).Text
                cls.strm = it.SubItems(6).Text
                cls.preview = True
                cls.PrintSpreadSheet()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        it = Nothing
    End Sub

    Sub SyllabusCoverageToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim cls As New newCoverageOptions()
        cls.ShowDialog(Me.FindForm)
        cls.Dispose()
    End Sub

    Sub PerClassToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Dim cls As New honour_roll_select
        ' The classRoll flag makes the shared honour_roll_select dialog work per class; the next
        ' handler clears it to work per subject.
        cls.classRoll = True
        cls.ShowDialog(Me)
        cls.Dispose()
    End Sub

    Sub PerSubjectToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Dim cls As New honour_roll_select
        cls.classRoll = False
        cls.ShowDialog(Me)
        cls.Dispose()
    End Sub

    Sub ExportPicturesToolStripMenuItem1Click(sender As Object, e As EventArgs)
        If ind <= -1 Then
            Exit Sub
        End If
        Dim it As ListViewItem = listView3.Items(ind)
        Try
            Dim cls As New Backup_Pictures
            cls.cls = it.SubItems(4).Text
            cls.ser = it.SubItems(5).Text
            cls.strm = it.SubItems(6).Text
            ' The item's first column text is passed as the picture directory value, with the
            ' class ids as for the other exports.
            cls.pic_dir = it.Text
            cls.ShowDialog(Me)
            cls.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        it = Nothing
    End Sub

    Sub SendReportCardsToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Stores the online code in the shared OnlineCode field. A code longer than 3 characters
        ' counts as activated. This check runs before the selection check, so the message appears
        ' even when no class is selected.
        OnlineCode = getOnlineCode()("code")
        If OnlineCode.Length > 3 Then
            If ind <= -1 Then
                Exit Sub
            End If
            Dim it As ListViewItem = listView3.Items(ind)
            Try
                Dim cls As New ReportCardSending
                cls.BackColor = Me.BackColor
                cls.cls = it.SubItems(4).Text
                cls.ser = it.SubItems(5).Text
                cls.strm = it.SubItems(6).Text
                cls.ShowDialog(Me)
                cls.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            it = Nothing
        Else
            MsgBox("This option is only available when SIMS Online is activated.")
        End If
    End Sub

    Sub GeneralStatisticsToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub

    Sub ToolStripMenuItem3Click(sender As Object, e As EventArgs)
        ' Prints subject statistics with argument 0.
        PrintSubjectStat(0)
    End Sub

    Sub AnnualMasterSheetPerSubjectToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Only the first selected item is processed, because every path leaves the loop after
        ' handling it.
        For c = 0 To listView3.Items.Count - 1
            If listView3.Items(c).Selected Then
                Dim it As ListViewItem = listView3.Items(c)
                Try
                    Dim preview As Boolean = False, cls As New Ranking_Level()
                    cls.Ann = True
                    cls.Persubject = True
                    cls.seq = False
                    cls.mock = 0
                    cls.cls = it.SubItems(4).Text
                    cls.ser = it.SubItems(5).Text
                    cls.strm = it.SubItems(6).Text
                    cls.ShowDialog(Me)
                    ' The ranking dialog only gathers options. On OK its label becomes the master
                    ' sheet's DocLabel, and the rank mode is read through ReportSettingsData for
                    ' this class.
                    If cls.OK Then
                        Using msheet As New MasterSheet()
                            msheet.cls = it.SubItems(4).Text
                            msheet.ser = it.SubItems(5).Text
                            msheet.strm = it.SubItems(6).Text
                            msheet.mock = False
                            msheet.ann = True
                            msheet.seq = False
                            msheet.preview = True
                            msheet.DocLabel = cls.lab
                            msheet.PrintMasterSheet(ReportSettingsData("rankmode", msheet.cls, 3))
                        End Using
                    Else
                        ' Disposed here because leaving the loop skips the Dispose below.
                        cls.Dispose()
                        Exit For
                    End If
                    cls.Dispose()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                it = Nothing
                Exit For
            End If
        Next
    End Sub

    Sub ToolStripMenuItem4Click(sender As Object, e As EventArgs)
        Dim cls As New Check_competency_inconsistency()
        cls.ShowDialog(Me.FindForm)
        cls.Dispose()
    End Sub

    Sub ToolStripMenuItem5Click(sender As Object, e As EventArgs)
        Try
            For it As Integer = 0 To listView3.Items.Count - 1
                If listView3.Items(it).Selected Then
                    Dim itm As ListViewItem = listView3.Items(it)
                    Dim ay_string As String = Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear)
                    ' Takes four characters starting at index 5 as the end year for the file name.
                    ' A string shorter than nine characters throws, which the outer Catch reports.
                    ay_string = ay_string.Substring(5, 4)
                    ' Converts the sub-item text to Integer implicitly; non-numeric text throws
                    ' into the outer Catch.
                    Dim cls As Integer = itm.SubItems(4).Text
                    ' One row per series of the class, with a stream name carried along as a
                    ' fallback label.
                    Dim ssql = "SELECT series.id, series_name, name FROM class_series INNER JOIN series ON (series.id=series_id) INNER JOIN streams ON (streams.id=streams_id) WHERE classes_id=" & cls & " GROUP BY series.id"
                    Dim sdt = getdatatable(ssql)

                    Dim filePath As String = My.Computer.FileSystem.SpecialDirectories.Desktop + "\spider.xlsx"
                    Dim fd As New SaveFileDialog
                    fd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    fd.Title = "Export Data to Excel"
                    fd.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                    fd.DefaultExt = "xlsx"
                    fd.FileName = "Spider_" & ay_string
                    ' Cancelling the save dialog leaves the handler without creating a workbook.
                    If fd.ShowDialog() = DialogResult.OK Then
                        filePath = fd.FileName
                    Else
                        Exit Sub
                    End If

                    Dim xlFile As New FileInfo(filePath)
                    Using package As New ExcelPackage
                        For sr As Integer = 0 To sdt.Rows.Count - 1
                            Dim ser As Integer = sdt.Rows(sr)("id")
                            Dim MySeries = sdt.Rows(sr)("series_name").ToString
                            ' The sheet name is the series name with '-' and '.' removed. Failing
                            ' that, it is the stream name treated the same way, and failing that
                            ' "X" plus the row index, e.g. "X2" for the third series.
                            ' Worksheets.Add throws on a repeated name, which the outer Catch
                            ' reports.
                            MySeries = MySeries.Replace("-", "").Replace(".", "")
                            If MySeries = "" Then
                                MySeries = sdt.Rows(sr)("name").ToString
                                MySeries = MySeries.Replace("-", "").Replace(".", "")
                                If MySeries = "" Then
                                    MySeries = "X" & sr
                                End If
                            End If
                            ' A fresh calculator per series queries that class and series with
                            ' argument 0. Its student and subject tables feed GenerateSpiderBook
                            ' for this sheet only.
                            Dim mcalc As New mCalculator(CurrentAcadYear, DynamicExams)
                            mcalc.queryData(cls, ser, 0)
                            Dim agg_dt = mcalc.StudentsDT
                            Dim sub_dt = mcalc.SubjectsDT
                            Dim ws As ExcelWorksheet = package.Workbook.Worksheets.Add(MySeries)
                            GenerateSpiderBook(ws, agg_dt, sub_dt, MySeries, ay_string)
                        Next
                        ' Any existing file is deleted just before saving, after all sheets are
                        ' built, so a failure while building leaves the old file in place.
                        If xlFile.Exists Then
                            xlFile.Delete()
                        End If
                        package.SaveAs(xlFile)
                    End Using
                    itm = Nothing
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Shows the stack trace along with the message to help locate which step failed.
            MessageBox.Show(ex.Message + vbNewLine + ex.StackTrace, "Error querying report card data")
        End Try

    End Sub

End Class
