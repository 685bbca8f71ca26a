' Prints or previews result statistics for school classes. For each class it shows enrolment,
' number sat, passed and failed split into male, female and total, pass and fail percentages, and
' the highest, lowest and mean averages. PrintSummary builds the class list in CT, either every
' visible class of the section through ReadClasses or only the cls/ser/strm set by the caller,
' then shows the print dialog and hooks Summary to the document's PrintPage event. Summary repeats
' the header on every page, walks CT from cRec and calls LoadAvg for each class. LoadAvg queries
' the registered students and fills the shared count and average fields that Summary then draws.
' Callers set the public fields (preview, all, longname, sesstype, cls, ser, strm) before calling
' PrintSummary.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing
Public Class PrintSummary : Implements IDisposable
    Private printDocument1 As New Printing.PrintDocument()
    Dim printPreviewDialog1 As New PrintPreviewDialog
    Dim printDialog1 As New PrintDialog
    ''' <summary>
    ''' When True the job opens in a maximised preview window; when False it goes straight to the
    ''' chosen printer.
    ''' </summary>
    Public preview As Boolean = True
    ''' <summary>
    ''' True prints every visible class of the current section; False prints only the class
    ''' identified by cls, ser and strm.
    ''' </summary>
    Public all As Boolean = True
    ''' <summary>
    ''' Selects the long or short school name from Schoolnames in the page header.
    ''' </summary>
    Public longname As Boolean = True
    ''' <summary>
    ''' Period being reported. 1 picks sequence averages, 2 term averages and 3 annual averages. The
    ''' header shows the term only when this is below 3, and the sequence only when it is below 2.
    ''' </summary>
    Public sesstype As Integer = 0
    Public WithLessThan5 As Boolean = True
    Dim MyLabel As Font = New Font("arial", 13), MyData As Font = New Font("arial", 10)
    ''' <summary>
    ''' cls, ser and strm are overwritten by Summary from each CT row before LoadAvg runs, so after
    ''' printing they hold the last class drawn.
    ''' </summary>
    Public AcadYear, term, cls, ser, strm, subj As Integer
    Dim DT As New DataTable, CT As New DataTable
    Dim currentRow As Long = 0
    ''' <summary>
    ''' Per-class counters written by LoadAvg. Only the male variants are counted there; the female
    ''' ones are derived in Summary by subtraction from the totals.
    ''' </summary>
    Dim Pages, CurrentPage, Enrolment, male, female, passed, passed_male, passed_female, sat, sat_male, sat_female As Integer
    ''' <summary>
    ''' Index of the next CT row to draw. It survives between PrintPage calls so a new page resumes
    ''' where the last one stopped, and it is reset to 0 when the list is finished.
    ''' </summary>
    Dim cRec As Integer = 0
    ''' <summary>
    ''' lav starts at 21 so that any average of 20 or less lowers it; LoadAvg turns a value still
    ''' above 20 into 0.
    ''' </summary>
    Dim hav As Double = 0, lav As Double = 21, cav As Double = 0
    Dim ResStat(10) As String
    Private disposedValue As Boolean = False


    ''' <summary>
    ''' Entry point for a print run. The class list must be in CT before the dialog opens, because
    ''' the preview dialog fires PrintPage, and so Summary, while it is showing.
    ''' </summary>
    Public Sub PrintSummary()
        printDialog1.UseEXDialog = True
        If all Then
            ReadClasses()
        Else
            ' For a single class a bare ten-column table is built. The ids go into columns 3, 4
            ' and 5 because that is where ReadClasses' SELECT puts classes_id, series_id and
            ' streams_id, and Summary reads them from those positions in both cases.
            Dim c As Integer = 0
            Do
                CT.Columns.Add()
                c += 1
            Loop Until c > 9
            CT.Rows.Add()
            CT.Rows(0).Item(3) = cls
            CT.Rows(0).Item(4) = ser
            CT.Rows(0).Item(5) = strm
        End If

        Dim pfc2 As New System.Drawing.Text.PrivateFontCollection
        Try
        Catch ex As Exception

        End Try
        ' Replaces the field's 10-point regular font, so every data value is drawn in 12-point
        ' bold.
        MyData = New Font("Arial", 12, System.Drawing.FontStyle.Bold)
        Dim dlg = New PrintPreviewDialog
        Dim document = New System.Drawing.Printing.PrintDocument()
        ' PaperSize measures in hundredths of an inch, so this page is 8.3 by 11.5 inches. All x
        ' positions in Summary assume a width of 830.
        document.DefaultPageSettings.PaperSize = New PaperSize("A4", 830, 1150)
        AddHandler document.PrintPage, New PrintPageEventHandler(AddressOf Summary)
        Try
            If printDialog1.ShowDialog() = DialogResult.OK Then
                document.PrinterSettings = printDialog1.PrinterSettings
                document.DefaultPageSettings.Landscape = False
                ' Printing from the preview window makes PrintPage run again. Summary resets cRec
                ' to 0 at the end of each pass, so the second pass starts at the first class.
                If preview Then
                    dlg.Document = document
                    dlg.Icon = myicon
                    dlg.WindowState = FormWindowState.Maximized
                    dlg.ShowInTaskbar = False
                    dlg.ShowDialog()
                Else
                    document.Print()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Statistics print error")
        End Try
        ' The handler is detached and the document and preview dialog disposed on every path,
        ' including after a caught print error, because the Try ends before these lines.
        RemoveHandler document.PrintPage, AddressOf Summary
        document.Dispose()
        dlg.Dispose()
    End Sub
    ''' <summary>
    ''' PrintPage handler: draws one page and sets HasMorePages. Y is inferred as Integer, so the
    ''' Single font heights added to it are rounded. Each class block is drawn in full and the page
    ''' break is decided only after a block is complete.
    ''' </summary>
    Public Sub Summary(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim printable = e.Graphics
        Dim Y = 30
        Dim pnt As Size, text As String = ""
        Dim myPen As Pen = New Pen(Brushes.Brown, 1)
        Dim MyLabel2 As Font = New Font("arial", 14, System.Drawing.FontStyle.Bold)
        Dim centerFormat = New StringFormat()
        centerFormat.Alignment = StringAlignment.Center
        centerFormat.LineAlignment = StringAlignment.Center
        Y = 30
        Try
            ' School name entry by language and length: English long 0, English short 2, otherwise
            ' long 1 and short 3.
            If lng = "en" Then
                If longname Then
                    text = Schoolnames(0).ToString
                Else
                    text = Schoolnames(2).ToString
                End If
            Else
                If longname Then
                    text = Schoolnames(1).ToString
                Else
                    text = Schoolnames(3).ToString
                End If
            End If
            Dim rect0 = New Rectangle(0, Y, 830, MyLabel.GetHeight(printable))
            printable.DrawString(text, MyLabel, System.Drawing.Brushes.Black, rect0, centerFormat)
            Y += MyLabel.GetHeight(printable)
            ' The section name line is printed only when more than one section exists.
            If Dcount("sections", "", "*", False, True) > 1 Then
                text = section_name
                rect0 = New Rectangle(0, Y, 830, MyLabel.GetHeight(printable))
                printable.DrawString(text, MyLabel, System.Drawing.Brushes.Black, rect0, centerFormat)
                Y += (5 + MyLabel.GetHeight(printable))
            End If
            rect0 = New Rectangle(0, Y, 830, MyLabel2.GetHeight(printable))
            If lng = "en" Then
                printable.DrawString("RESULT STATISTICS", MyLabel2, System.Drawing.Brushes.Black, rect0, centerFormat)
                Y += (5 + MyLabel2.GetHeight(printable))
                printable.DrawString("Academic Year: ", MyLabel, System.Drawing.Brushes.Black, 40, Y)
                printable.DrawString(Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False), MyData, System.Drawing.Brushes.Black, 174, Y)
                If sesstype < 3 Then
                    printable.DrawString("Term: ", MyLabel, System.Drawing.Brushes.Black, 320, Y)
                    printable.DrawString(Termname(CurrentTerm), MyData, System.Drawing.Brushes.Black, 370, Y)
                    If sesstype < 2 Then
                        printable.DrawString("Sequence: ", MyLabel, System.Drawing.Brushes.Black, 500, Y)
                        printable.DrawString(Sequencename(CurrentSeq), MyData, System.Drawing.Brushes.Black, 590, Y)
                    End If
                End If
            Else
                printable.DrawString("FICHE STATISTIQUE", MyLabel2, System.Drawing.Brushes.Black, rect0, centerFormat)
                Y += (5 + MyLabel2.GetHeight(printable))
                printable.DrawString("Année Académique: ", MyLabel, System.Drawing.Brushes.Black, 40, Y)
                printable.DrawString(Dlookup("academic_year", "acadyears", "id=" & CurrentAcadYear, False), MyData, System.Drawing.Brushes.Black, 214, Y)
                If sesstype < 3 Then
                    printable.DrawString("Trimester: ", MyLabel, System.Drawing.Brushes.Black, 320, Y)
                    printable.DrawString(Termname(CurrentTerm), MyData, System.Drawing.Brushes.Black, 415, Y)
                    If sesstype < 2 Then
                        printable.DrawString("Séquence: ", MyLabel, System.Drawing.Brushes.Black, 550, Y)
                        printable.DrawString(Sequencename(CurrentSeq), MyData, System.Drawing.Brushes.Black, 640, Y)
                    End If
                End If
            End If
            Y += 25
            ' These totals are overwritten by LoadAvg for each class anyway, so the reset only
            ' matters if LoadAvg fails before assigning them.
            Enrolment = 0 : passed = 0 : sat = 0
            printable.DrawRectangle(myPen, 0, Y, 800, 2)
            Y += 10

            Dim r As Integer
            ' Starts at cRec rather than 0 so that a continued page picks up after the last class
            ' already printed.
            For r = cRec To CT.Rows.Count - 1
                cls = CT.Rows(r).Item(3) : ser = CT.Rows(r).Item(4) : strm = CT.Rows(r).Item(5)
                ' Extremes and mean are reset before every class; LoadAvg only narrows lav and hav
                ' and never resets them itself.
                lav = 21 : hav = 0 : cav = 0
                LoadAvg()
                Try
                    If lng = "en" Then
                        printable.DrawString("Class: ", MyLabel, System.Drawing.Brushes.Black, 100, Y)
                    Else
                        printable.DrawString("Classe: ", MyLabel, System.Drawing.Brushes.Black, 100, Y)
                    End If
                    ' Chooses the Classname form. Stream and series both set: all three ids.
                    ' Stream set but no series: the class id alone. No stream: class and series.
                    If strm > 0 Then
                        If ser > 0 Then
                            text = Classname(cls, ser, strm)
                        Else
                            text = Classname(cls)
                        End If
                    Else
                        text = Classname(cls, ser)
                    End If
                    printable.DrawString(text, MyData, System.Drawing.Brushes.Black, 175, Y)

                    If lng = "en" Then
                        printable.DrawString("Pass mark =  ", MyLabel, System.Drawing.Brushes.Black, 400, Y)
                        text = _pm.ToString
                        printable.DrawString(text, MyData, System.Drawing.Brushes.Black, 510, Y)
                    Else
                        printable.DrawString("Moyenne Passable =  ", MyLabel, System.Drawing.Brushes.Black, 400, Y)
                        text = _pm.ToString
                        printable.DrawString(text, MyData, System.Drawing.Brushes.Black, 580, Y)
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Error Printing class info")
                End Try
                Y += 25
                Dim myPenb As Pen = New Pen(Brushes.DarkGray, 1)
                ' Despite its name this is the column width. The label column runs from x=40 for
                ' 300 units, then Male, Female and Total columns of 150 each start at 340, 490 and
                ' 640. Values are drawn 30 units into each cell.
                Dim ypos As Integer = 150
                ' Every student whose gender_id is not 1 lands in the female column. For example,
                ' Enrolment 40 with male 22 gives female 18.
                female = Enrolment - male
                sat_female = sat - sat_male
                If lng = "en" Then
                    printable.DrawString("  Male", MyLabel, System.Drawing.Brushes.Black, 340, Y)
                    printable.DrawString("  Female", MyLabel, System.Drawing.Brushes.Black, 340 + ypos, Y)
                    printable.DrawString("  Total", MyLabel, System.Drawing.Brushes.Black, 340 + ypos * 2, Y)
                Else
                    printable.DrawString("  Garçon", MyLabel, System.Drawing.Brushes.Black, 340, Y)
                    printable.DrawString("  Fille", MyLabel, System.Drawing.Brushes.Black, 340 + ypos, Y)
                    printable.DrawString("  Total", MyLabel, System.Drawing.Brushes.Black, 340 + ypos * 2, Y)

                End If
                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                If lng = "en" Then
                    printable.DrawString("Enrolment ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Nombre Inscrit ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                printable.DrawString(male, MyData, System.Drawing.Brushes.Black, 370, Y)
                printable.DrawString(female, MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                printable.DrawString(Enrolment, MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)


                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                If lng = "en" Then
                    printable.DrawString("Number Sat ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Nombre Assis ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                printable.DrawString(sat_male, MyData, System.Drawing.Brushes.Black, 370, Y)
                printable.DrawString(sat_female, MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                printable.DrawString(sat, MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)


                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                passed_female = passed - passed_male
                If lng = "en" Then
                    printable.DrawString("Number Passed ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Nombre réussi ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                printable.DrawString(passed_male, MyData, System.Drawing.Brushes.Black, 370, Y)
                printable.DrawString(passed_female, MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                printable.DrawString(passed, MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)


                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                If lng = "en" Then
                    printable.DrawString("Number Failed ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Nombre échoué ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                ' Failed is sat minus passed in each column, so it covers only students counted as
                ' sitting.
                printable.DrawString(sat_male - passed_male, MyData, System.Drawing.Brushes.Black, 370, Y)
                printable.DrawString(sat_female - passed_female, MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                printable.DrawString(sat - passed, MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)


                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                If lng = "en" Then
                    printable.DrawString("Percentage Passed ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Pourcentage de réussite ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                Dim Average As Double
                ' Each percentage is guarded so a column with nobody sitting shows 0%. For
                ' example, 12 passed out of 16 sat gives 75, and Format "0.##" prints "75%". Two
                ' of three gives "66.67%".
                Average = If(sat_male > 0, (passed_male / sat_male) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370, Y)
                Average = If(sat_female > 0, (passed_female / sat_female) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                Average = If(sat > 0, (passed / sat) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)

                Y += 25
                printable.DrawRectangle(myPenb, 40, Y, 300, 25)
                printable.DrawRectangle(myPenb, 340, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos, Y, ypos, 25)
                printable.DrawRectangle(myPenb, 340 + ypos * 2, Y, ypos, 25)
                If lng = "en" Then
                    printable.DrawString("Percentage Failed ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                Else
                    printable.DrawString("Pourcentage d'échec ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                End If
                ' Fail percentages use the same denominators, so for any column with a nonzero sat
                ' the pass and fail figures add up to 100.
                Average = If(sat_male > 0, ((sat_male - passed_male) / sat_male) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370, Y)
                Average = If(sat_female > 0, ((sat_female - passed_female) / sat_female) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370 + ypos, Y)
                Average = If(sat > 0, ((sat - passed) / sat) * 100, 0.0)
                printable.DrawString(Format(Average, "0.##") & "%", MyData, System.Drawing.Brushes.Black, 370 + ypos * 2, Y)
                myPenb.Dispose()
                Y += 25
                If lng = "en" Then
                    printable.DrawString("Highest Average = ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                    printable.DrawString(Format(hav, "#0.00"), MyData, System.Drawing.Brushes.Black, 240, Y)
                    printable.DrawString("Lowest Average = ", MyLabel, System.Drawing.Brushes.Black, 300, Y)
                    printable.DrawString(Format(lav, "#0.00"), MyData, System.Drawing.Brushes.Black, 460, Y)
                    printable.DrawString("Class Average = ", MyLabel, System.Drawing.Brushes.Black, 580, Y)
                    printable.DrawString(Format(cav, "#0.00"), MyData, System.Drawing.Brushes.Black, 740, Y)
                Else
                    printable.DrawString("Plus forte Moy. = ", MyLabel, System.Drawing.Brushes.Black, 60, Y)
                    printable.DrawString(Format(hav, "#0.00"), MyData, System.Drawing.Brushes.Black, 200, Y)
                    printable.DrawString("Plus faible Moy. = ", MyLabel, System.Drawing.Brushes.Black, 300, Y)
                    printable.DrawString(Format(lav, "#0.00"), MyData, System.Drawing.Brushes.Black, 450, Y)
                    printable.DrawString("Moy. gen. de la classe = ", MyLabel, System.Drawing.Brushes.Black, 520, Y)
                    printable.DrawString(Format(cav, "#0.00"), MyData, System.Drawing.Brushes.Black, 740, Y)
                End If

                Y += 25
                printable.DrawRectangle(myPen, 0, Y, 600, 1)
                Y += 10
                ' After a finished block, the page ends if the next one would start too low and
                ' more classes remain. For example, Y=830 gives 1005 > 1000, so the next class
                ' starts a new page. On the last row the loop ends instead, so no blank trailing
                ' page is produced.
                If Y + 175 > 1000 And r < (CT.Rows.Count - 1) Then
                    e.HasMorePages = True
                    cRec = r + 1
                    Exit Sub
                End If
            Next r
            ' Reached only after the final class. Clearing cRec lets a later print or a print from
            ' the preview start again at the first row.
            cRec = 0
            e.HasMorePages = False
        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ex.Message, "Error Rendering Statistics")
        Finally
            myPen.Dispose()
            MyLabel2.Dispose()
            centerFormat.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Loads every visible class/series/stream combination of section sch into CT, ordered by
    ''' class, series then stream, which is also the printed order. Clearing the rows first keeps
    ''' classes from a previous run out of the list.
    ''' </summary>
    Private Sub ReadClasses()
        Using cnt As New TalneVel
            Try
                cnt.SQL = "SELECT classname, series_name, name, classes_id, series_id, streams_id, classes.sections_id as sch_id, class_master, maximum, level " & _
    "FROM series INNER JOIN (streams INNER JOIN (classes INNER JOIN class_series ON classes.id = class_series.classes_id) ON streams.id = class_series.streams_id) ON series.id = class_series.series_id " & _
    "WHERE visible = true AND classes.sections_id=" & sch & " ORDER BY classes_id, series_id, streams_id;"
                CT.Rows.Clear()
                cnt.FillDataTable(CT, False)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read classes Error")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Computes, for the current cls/ser/strm and CurrentAcadYear, the enrolment, sat, passed and
    ''' male counts and the highest, lowest and mean averages, all stored in the shared fields
    ''' Summary reads. With DynamicExams, averages for the whole class are fetched once into
    ''' AverageData and looked up per student. Otherwise each student's average is computed from
    ''' their snum according to sesstype.
    ''' </summary>
    Public Sub LoadAvg()
        Dim AverageData As New DataTable
        If DynamicExams Then AverageData = DynamicAverages(cls, ser, strm)
        Using cnt As New TalneVel
            Try
                ' The filter narrows with the ids that are set. A series of 0 matches on class
                ' only, even when a stream is set.
                If ser > 0 Then
                    If strm > 0 Then
                        cnt.SQL = "SELECT * From students, registration where del=false AND students_snum=snum and class_series_classes_id=" & cls & " and class_series_series_id=" & ser & " and class_series_streams_id=" & strm & " and acadyears_id=" & CurrentAcadYear & ";"
                    Else
                        cnt.SQL = "SELECT * From students, registration where del=false AND students_snum=snum and class_series_classes_id=" & cls & " and class_series_series_id=" & ser & " and acadyears_id=" & CurrentAcadYear & ";"
                    End If
                Else
                    cnt.SQL = "SELECT * From students, registration where del=false AND students_snum=snum and class_series_classes_id=" & cls & " and acadyears_id=" & CurrentAcadYear & ";"
                End If
                cnt.InitializeCommand()
                cnt.OpenConnection()
                cnt.DataReader = cnt.Command.ExecuteReader()
                Dim t, avg As Double
                Dim sum As Long
                ' passed is declared below as a local that shadows the field; it is copied to
                ' Me.passed once the loop ends.
                t = 0 : avg = 0 : sum = 0 : male = 0 : passed_male = 0 : sat = 0 : sat_male = 0
                Dim AvgStr As String, passed As Integer = 0
                If cnt.DataReader.HasRows = True Then
                    While cnt.DataReader.Read
                        Try
                            AvgStr = ""
                            Try
                                If DynamicExams Then
                                    Dim seq As String = ""
                                    Select Case sesstype
                                        Case 1
                                            ' Builds the column name in AverageData from the
                                            ' period. For example, sesstype 2 with CurrentTerm 2
                                            ' reads "term2Avg". For sesstype 3 the three term
                                            ' columns are passed to AnualAverage instead.
                                            seq = "seq" & CurrentSeq & "Avg"
                                        Case 2
                                            seq = "term" & CurrentTerm & "Avg"
                                        Case 3

                                    End Select
                                    Dim DV As New DataView(AverageData)
                                    ' Filters AverageData to this student's snum. A student with
                                    ' no row there keeps an empty AvgStr and is not counted as
                                    ' sitting.
                                    DV.RowFilter = "snum='" & cnt.DataReader("snum").ToString & "'"
                                    Dim av As DataTable = DV.ToTable
                                    If av.Rows.Count > 0 Then
                                        If sesstype = 3 Then
                                            AvgStr = AnualAverage(av.Rows(0).Item("term1Avg").ToString, av.Rows(0).Item("term2Avg").ToString, av.Rows(0).Item("term3Avg").ToString)
                                        Else
                                            AvgStr = av.Rows(0)(seq).ToString
                                        End If
                                    End If
                                Else
                                    ' Only sesstypes 1, 2 and 3 set AvgStr here. Any other value
                                    ' leaves it empty, so nobody is counted as sitting.
                                    Select Case sesstype
                                        Case 1
                                            If exm Then
                                                AvgStr = ExamAvg(cnt.DataReader("snum").ToString, True, 0).ToString
                                            Else
                                                AvgStr = Seqavg(cnt.DataReader("snum").ToString, True, CurrentSeq).ToString
                                            End If
                                        Case 2
                                            AvgStr = Termavg(cnt.DataReader("snum").ToString, CurrentTerm, -1).ToString
                                        Case 3
                                            AvgStr = AnualAverage(Termavg(cnt.DataReader("snum").ToString, 1, -1), Termavg(cnt.DataReader("snum").ToString, 2, -1), Termavg(cnt.DataReader("snum").ToString, 3, -1)).ToString
                                    End Select
                                End If
                                avg = Convert.ToDouble(xVal(AvgStr))
                            Catch ex As Exception
                                MsgBox(ex.Message)
                                avg = 0 : AvgStr = ""
                            End Try
                            ' t sums every student's avg, including those with no result. cav is
                            ' therefore divided by enrolment, not by the number who sat.
                            t += avg
                            If avg < lav Then lav = avg
                            If avg > hav Then hav = avg
                            ' A student counts as having sat only when an average string was
                            ' produced; pass and fail counts are then judged against _pm.
                            If Not AvgStr = "" Then
                                sat += 1
                                If cnt.DataReader("gender_id") = 1 Then sat_male += 1
                            End If
                            If avg >= Convert.ToDouble(_pm) Then
                                passed += 1
                                If cnt.DataReader("gender_id") = 1 Then passed_male += 1
                            End If
                            If cnt.DataReader("gender_id") = 1 Then male += 1

                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        ' Counted outside the inner Try, so every registration row read adds to
                        ' enrolment even when processing that student failed.
                        sum += 1
                    End While
                    Enrolment = CInt(sum)
                    Me.passed = passed
                    ' lav still above 20 means no average lowered it from its start of 21, so 0 is
                    ' shown instead. hav is clamped the same way for negatives.
                    If lav > 20 Then lav = 0.0
                    If hav < 0 Then hav = 0.0
                    ' cav is the total divided by enrolment. For example, averages 12, 8 and 0
                    ' over three students give 20/3, printed as 6.67.
                    If sum > 0 Then
                        cav = t / sum
                    Else
                        cav = 0
                    End If
                Else
                    ' A class with no registered students prints zeros. The male counters were
                    ' already reset before the HasRows check.
                    Enrolment = 0 : Me.passed = 0 : sat = 0
                    lav = 0.0
                End If
                cnt.DataReader.Close()
                cnt.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Avg. calc. error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Detaches Summary from printDocument1 on the first call only, and marks the object disposed
    ''' so later calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            RemoveHandler printDocument1.PrintPage, AddressOf Summary
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Standard pattern: runs the cleanup overload and then tells the garbage collector no
        ' finaliser call is needed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
