Public Class ClassLists
    Implements IDisposable
#Region "Global Variables"
    'user preferences
    Dim MyLabel As New Font("arial", 9)
    Dim MyLabel2 As New Font("arial", 10, FontStyle.Bold) 'label for heading
    Dim MyData As New Font("Courier New", 9)
    Public AcadYear, cls, ser, strm As Integer
    Public preview As Boolean = True  'preview the report in a dialogue form
    ''' <summary>
    ''' Extra height added to every data row.
    ''' </summary>
    Public adh As Integer = 0  'adjust height of data rows

    'program variables
    Dim ClsTxt As String        'Title of the class list
    Dim Yeartxt As String
    Dim _width, _length As Integer     'Width and length of the page
    ''' <summary>
    ''' Page margin on each side; calculateColums sets it to 80 for landscape.
    ''' </summary>
    Dim pm As Integer = 40
    Dim curSt As Integer = 0
    Dim pg As Integer = 1
    Dim PR As RectangleF      'printable area
    Dim A_cc As New StringFormat 'alignement variable
    Dim A_lc As New StringFormat 'alignement variable
    Public longname As Boolean = True
    Dim cols(15) As Double
    Dim cw(15) As Integer
    Dim cl(15) As String
    Public status As Boolean = True, dob As Boolean = True, gender As Boolean = True
    Public cfontB As Boolean = False, cfontT As Boolean = False, regNum As Boolean = True, serial As Boolean = True, uniqueID As Boolean = True
    Public colRat As Hashtable
    Public bfont, tfont As Font
    Public subjectID As String = ""
    Public CBA As Boolean = False
    Public classes As List(Of String)
    Dim cc As Integer = 0
#End Region


    Public Sub PrintClassList()
#Region "Variables Decalaration"
        Dim j As Integer
        Dim dt As DataTable

#End Region

        '
        'set printing procedure
        printDialog1.UseEXDialog = True
        A_cc.Alignment = StringAlignment.Center
        A_cc.LineAlignment = StringAlignment.Center
        A_lc.LineAlignment = StringAlignment.Center
        A_lc.Alignment = StringAlignment.Near
        AcadYear = CurrentAcadYear
        MKS.Rows.Clear()
        MKS.Columns.Clear()
        ' Six data columns: 0 reg number, 1 name, 2 sex, 3 status, 4 birth date, 5 unique ID. The
        ' page handler reads them by these indexes.
        For j = 0 To 5
            MKS.Columns.Add(j)
        Next
        ' When no class list is given, one class is read here, and an empty class ends without
        ' showing the print dialog. With a list, data are read per class in the page handler.
        If classes Is Nothing Then
            ReadClassData()
            If MKS.Rows.Count = 0 Then
                Exit Sub
            End If
        End If
        ' The competence-based setting is read for the current cls only, and is used for the
        ' column headings of every class printed.
        dt = getdatatable("SELECT comp_basedx FROM classesx WHERE clsx=" & cls & " AND ayx=" & CurrentAcadYear, "", True, 0)
        If dt.Rows.Count > 0 Then
            CBA = dt.Rows(0).Item("comp_basedx")
        End If
        'ShowDialog() allows printDialog1 to show opitons and stores
        'it to DocumentPrintable
        printDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 830, 1150)
        ' Dispose removes this handler.
        AddHandler printDocument1.PrintPage, AddressOf ClassList    'Handler to print processes
        printDocument1.DocumentName = "Class List _ " & Classname(cls, ser, strm)
        Try
            If printDialog1.ShowDialog() = DialogResult.OK Then
                'Assign PrinterSetting property value
                'as it is Read only property.
                printDocument1.PrinterSettings = printDialog1.PrinterSettings
                PR = printDocument1.DefaultPageSettings.PrintableArea
                ' Mono reports a printable area of 0 x 0; the paper size stands in for it.
                If PR.Width <= 0 Then PR = New RectangleF(0, 0, printDocument1.DefaultPageSettings.PaperSize.Width, printDocument1.DefaultPageSettings.PaperSize.Height)
                ' Must run after PR is read and after CBA is set, because calculateColums uses
                ' both.
                calculateColums(printDocument1.DefaultPageSettings.Landscape)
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
            MsgBox(ex.Message, MsgBoxStyle.Information, "Class list print error")
        End Try


    End Sub
#Region "print Document"

    Dim printDocument1 As New Drawing.Printing.PrintDocument
    Dim printPreviewDialog1 As New PrintPreviewDialog
    Dim printDialog1 As New PrintDialog         'Printer dialogue
    Private pages As Integer = 1
    Sub ClassList(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' With a list of classes, the entry format is "cls-ser-strm". On the first page of a class,
        ' or when the current fields differ from the entry at cc, load that class. If it has no
        ' students, step cc forward until a class with rows is found.
        If classes IsNot Nothing AndAlso (pg = 1 OrElse classes(cc) <> String.Format("{0}-{1}-{2}", cls, ser, strm)) Then NextClass()
        ' Nothing to print (an empty single class, or no non-empty class left in the list). End
        ' the job and rewind the class index.
        If MKS.Rows.Count = 0 Then
            e.HasMorePages = False
            cc = 0
            Exit Sub
        End If
        Dim g As Graphics = e.Graphics

        Dim her As String = ""
        Dim hx As Integer = 40
        Dim hy As Integer = 25
        Dim ver As Integer = 0
        Dim strip As Integer
        her = "DEMO"
        If plim = 0 Then
            Dim width As Single = 830
            Dim bounds As SizeF = g.MeasureString(her, WMFont)
            ' Centre the watermark. For example, text 230 wide on an 830 page gives x = 300.
            Dim ccx As Integer = Convert.ToInt32(width - bounds.Width) / 2
            Dim ccy As Integer = (1150 - WMFont.GetHeight(g)) / 2
            g.DrawString(her, WMFont, WMBrush, ccx, ccy)
        End If

        If lng = "en" Then
            her = Schoolnames(0)
        Else
            her = Schoolnames(1)
        End If

        'Check if the print current formats of fonts is intended.
        '-----------------------------------------------------------------------------
        If cfontB Then MyLabel = bfont
        ' Reset every page so that turning cfontT off restores the default title font.
        MyLabel2 = New Font("arial", 10, FontStyle.Bold)
        If cfontT Then MyLabel2 = tfont
        'set S/N column
        Try
            ' Measuring the title font here makes an unusable custom font fall back to the default
            ' before any drawing.
            strip = CInt(MyLabel2.GetHeight(g))
        Catch ex As Exception
            MyLabel2 = New Font("arial", 10, FontStyle.Bold)
        End Try

        Dim sp As Integer = 3
        Dim rect As New Rectangle(PR.X, hy, PR.Width, sp + MyLabel2.GetHeight(g))
        hy += sp + MyLabel2.GetHeight(g)
        Dim ins As String
        ins = ""
        Dim strlin As Boolean = True
        Dim blank As String = ""
        ' Only a landscape page is this wide, so the teacher and subject blanks are made longer.
        If PR.Width > 900 Then
            strlin = False
            blank = "___________________________"
        End If
        ' The school header is drawn on the first page of each class only, and it sets where the
        ' rest of the page starts.
        Dim hdr As Integer = 0
        If pg = 1 Then
            hdr = Header(g, Not strlin) - hy
            hy += hdr
        End If

        If lng = "en" Then
            her = "CLASS LIST FOR " & Dlookup("academic_year", "acadyears", "id=" & AcadYear, False) & " ACADEMIC YEAR"
        Else
            her = "LISTE DE LA CLASSE POUR L'ANNEE ACADEMIQUE " & Dlookup("academic_year", "acadyears", "id=" & AcadYear, False)
        End If
        rect = New Rectangle(PR.X, hy, PR.Width, sp + MyLabel2.GetHeight(g))
        g.DrawString(her, MyLabel2, Brushes.Black, rect, A_cc)
        hy += sp + MyLabel2.GetHeight(g)

        ' The section name is printed only when more than one section exists.
        If Dcount("sections", "", "*", False, True) > 1 Then
            her = section_name
            rect = New Rectangle(PR.X, hy, PR.Width, sp + MyLabel2.GetHeight(g))
            g.DrawString(her, MyLabel2, Brushes.Black, rect, A_cc)
            hy += sp + MyLabel2.GetHeight(g)
        End If
        'Title of the print  
        her = Classname(cls, ser, strm)
        rect = New Rectangle(PR.X + pm, hy, PR.Width - 2 * pm, sp + MyLabel2.GetHeight(g))

        If subjectID = "" Then
            ins = "___________________________"
        Else
            ins = ""
        End If
        If subjectID = "" Then
            If lng = "en" Then
                ins = "Class: " & her & "     Teacher:__________________________" & blank & "       Subject: " & ins & blank
            Else
                ins = "Classe: " & her & "     Professeur(e):__________________________" & blank & "        Matière: " & ins & blank
            End If
        Else
            If lng = "en" Then
                ins = "Class: " & her & "     Teacher:__________________________" & blank & "       Subject: "
            Else
                ins = "Classe: " & her & "     Professeur(e):__________________________" & blank & "        Matière: "
            End If
        End If
        g.DrawString(ins, MyLabel2, Brushes.Black, rect)
        ' The subject title is drawn in bold just after the measured width of the label text.
        If subjectID <> "" Then
            Dim XX As SizeF = g.MeasureString(ins, MyLabel2)
            Dim F1 As Integer = XX.Width
            rect = New Rectangle(rect.X + 2 + F1, hy, PR.Width - F1, sp + MyLabel2.GetHeight(g))
            g.DrawString(Dlookup("subject_title", "subjects", "id=" & subjectID, False), New Font(MyLabel2.Name, MyLabel2.Size, FontStyle.Bold), Brushes.Black, rect)
        End If

        hy += 10 + sp + MyLabel2.GetHeight(g)

        _width = PR.Width - pm * 2
        _length = PR.Height - pm * 2
        ' On the first page of a class, count its pages so every footer shows the right total.
        If pg = 1 Then pages = CountPages(hy, hy - hdr, CInt(2 * MyLabel.GetHeight(g)), MyLabel.GetHeight(g) + adh, pm + _length - MyLabel.GetHeight(g) - adh, MKS.Rows.Count)
        For l As Integer = curSt To MKS.Rows.Count - 1
            Dim xC As Integer = 0
            ' Column headings are repeated at the first row of every page.
            If l = curSt Then
                For k As Integer = 0 To cols.Length - 1
                    rect = New Rectangle(PR.X + pm + xC, hy, cw(k), 2 * MyLabel.GetHeight(g))
                    ' A width of 0 marks a column hidden by the options.
                    If cw(k) > 0 Then
                        g.FillRectangle(Brushes.Silver, rect)
                        g.DrawRectangle(Pens.Black, rect)
                        g.DrawString(cl(k), MyLabel, Brushes.Black, rect, A_cc)
                    End If
                    xC += cw(k)

                Next
                hy += rect.Height
            End If
            xC = 0
            For k As Integer = 0 To cols.Length - 1

                rect = New Rectangle(PR.X + pm + xC, hy, cw(k), MyLabel.GetHeight(g) + adh)
                Select Case k
                    Case 0  'Print SN
                        ' Row numbers run through the whole class, not per page.
                        If cw(k) > 0 Then g.DrawString((l + 1), MyLabel, Brushes.Black, rect, A_cc)
                    Case 1  'Print Unique Identifier
                        If cw(k) > 0 Then g.DrawString(MKS.Rows(l)(5), MyLabel, Brushes.Black, rect, A_cc)
                    Case 2  'Print Reg Number
                        If cw(k) > 0 Then g.DrawString(MKS.Rows(l)(0), MyLabel, Brushes.Black, rect, A_cc)
                    Case 3  'Print Names        
                        If cw(k) > 0 Then FitText(g, MKS.Rows(l)(1), MyLabel, Brushes.Black, rect, A_lc)
                    Case 4  'Print Sex
                        If cw(k) > 0 Then g.DrawString(MKS.Rows(l)(2), MyLabel, Brushes.Black, rect, A_cc)
                    Case 5  'Print Status
                        If cw(k) > 0 Then g.DrawString(MKS.Rows(l)(3), MyLabel, Brushes.Black, rect, A_cc)
                    Case 6  ''Print Date of Birth
                        If cw(k) > 0 Then FitText(g, MKS.Rows(l)(4), MyLabel, Brushes.Black, rect, A_lc)
                End Select
                rect = New Rectangle(PR.X + pm + xC, hy, cw(k), MyLabel.GetHeight(g) + adh)

                g.DrawRectangle(Pens.Black, rect)
                xC += cw(k)
            Next
            hy += MyLabel.GetHeight(g) + adh
            ' Break the page when the next row would cross the bottom margin. The check on l skips
            ' the break after the last row, so no empty page follows it.
            If hy > (pm + _length - MyLabel.GetHeight(g) - adh) And l < MKS.Rows.Count - 1 Then
                ' curSt, pg, cc and pages are fields because the same handler is called once per
                ' page. They carry the next row, page number and class between calls.
                curSt = l + 1
                her = "Page " & pg & " of " & pages
                ' The page number is drawn at the bottom right, inside the margin.
                g.DrawString(her, MyData, Brushes.Black, _width + pm - g.MeasureString(her, MyData).Width, _length + pm)
                pg += 1
                e.HasMorePages = True
                Exit Sub
            End If
        Next
        her = "Page " & pg & " of " & pages
        g.DrawString(her, MyData, Brushes.Black, _width + pm - g.MeasureString(her, MyData).Width, _length + pm)
        ' Reset the page state so the next class, or a later print of the same document after
        ' preview, starts at row 0 on page 1.
        pages = pg
        pg = 1
        curSt = 0
        If classes IsNot Nothing Then
            ' The next class with students is loaded here; only if there is one does HasMorePages
            ' run the handler again (no blank last page after empty classes).
            If cc + 1 < classes.Count Then
                cc = cc + 1
                NextClass()
                If cc < classes.Count Then e.HasMorePages = True : Exit Sub
            End If
        End If
        e.HasMorePages = False
        cc = 0
    End Sub
    Private Sub NextClass()
        While cc < classes.Count
            Dim items() As String = classes(cc).Split(New Char() {"-"c})

            cls = items(0)
            ser = items(1)
            strm = items(2)
            ReadClassData()
            If MKS.Rows.Count > 0 Then
                Exit While
            Else
                cc = cc + 1
            End If
        End While
    End Sub
#End Region
    Public Sub calculateColums(landscape As Boolean)
        cl(0) = "S/N"
        cl(1) = "Unique ID"
        cl(2) = "Reg. No."
        cl(3) = "Name"
        cl(4) = "Sex"
        cl(5) = "Status" & vbCrLf & "N,O,R"
        cl(6) = "Date of Birth"
        If lng <> "en" Then
            cl(0) = "No."
            cl(1) = "Unique ID"
            cl(2) = "Matricule"
            cl(3) = "Nom et Prénom"
            cl(4) = "Sexe"
            cl(5) = "Statut" & vbCrLf & "N,A,R"
            cl(6) = "Date de Naissance"
        End If
        Dim i, c, sw, w, tot As Integer
        ' In landscape the printable area is swapped so width is the long side, and the margin
        ' doubles. PR.Width above 900 in ClassList relies on this swap.
        If landscape Then
            Dim smw As Integer = PR.Height
            PR.Height = PR.Width
            PR.Width = smw
            pm = 80
        End If
        c = 1
        For k As Integer = 7 To cl.Length - 1
            Select Case k
                Case 8, 11, 14
                    cl(k) = "Exam" & vbCrLf & "/20"
                Case Else
                    cl(k) = "Seq" & c & vbCrLf & "/20"
                    c += 1
            End Select
        Next
        Dim lit1(2) As String
        If CBA Then
            ' Each split must give at least three names, or reading lit1(2) below throws.
            lit1 = "Comp1~Comp2~Comp3".Split(New Char() {"~"c})
        Else
            lit1 = ExamNames1("").Split(New Char() {"~"c}) 'decide from exam percentages
        End If

        cl(7) = lit1(0) & vbCrLf & "/20"
        cl(8) = lit1(1) & vbCrLf & "/20"
        cl(9) = lit1(2) & vbCrLf & "/20"

        If CBA Then
            lit1 = "Comp4~Comp5~Comp6".Split(New Char() {"~"c})
        Else
            lit1 = ExamNames2("").Split(New Char() {"~"c}) 'decide from exam percentages
        End If

        cl(10) = lit1(0) & vbCrLf & "/20"
        cl(11) = lit1(1) & vbCrLf & "/20"
        cl(12) = lit1(2) & vbCrLf & "/20"
        If CBA Then
            lit1 = "Comp7~Comp8~Comp9".Split(New Char() {"~"c})
        Else
            lit1 = ExamNames3("").Split(New Char() {"~"c}) 'decide from exam percentages
        End If

        cl(13) = lit1(0) & vbCrLf & "/20"
        cl(14) = lit1(1) & vbCrLf & "/20"
        cl(15) = lit1(2) & vbCrLf & "/20"
        For i = 0 To cols.Length - 1
            cols(i) = 3
        Next
        ' A flag left on needs its key in colRat. A missing key reads as Nothing, which converts
        ' to a ratio of 0 and hides the column. colRat itself must be set before printing.
        If serial = True Then
            cols(0) = colRat.Item("serial")
        Else
            cols(0) = 0
        End If
        If uniqueID = True Then
            cols(1) = colRat.Item("uniqueID")
        Else
            cols(1) = 0
        End If
        If regNum = True Then
            cols(2) = colRat.Item("regnum")
        Else
            cols(2) = 0
        End If
        cols(3) = 14
        If gender = True Then   'Assign ratio for SEX/Gender if the field must be printed out
            cols(4) = colRat.Item("gender")
        Else
            cols(4) = 0
        End If
        If status = True Then   'Assign ratio for STATUS field if the field must be printed out
            cols(5) = colRat.Item("status")
        Else
            cols(5) = 0
        End If

        If dob = True Then  'Assign ratio for DATE OF BIRTH field if the field must be printed out
            cols(6) = colRat.Item("dob")
        Else
            cols(6) = 0
        End If

        ' For each term, the exam column shows only when the exam weight is above 0. A weight of
        ' 100 hides both sequence columns. A sequence share of 100 hides the first sequence, and 0
        ' hides the second.
        If Not CBA Then
            If ExamPercent1("") > 0 Then    'check if current exam is compiled from exam marks or seqeunces Part 1 
                cols(9) = 3
                If ExamPercent1("") = 100 Then
                    cols(7) = 0
                    cols(8) = 0
                End If
            Else
                cols(9) = 0
            End If
            If Seq2Percent1("") = 100 Then  'If current exam is compiled from only sequences, Check if seq part1 is 100% or 0
                cols(7) = 0
            End If
            If Seq2Percent1("") = 0 Then    'If current exam is compiled from only sequences, Check if seq part2 is 100% or 0
                cols(8) = 0
            End If

            If ExamPercent2("") > 0 Then    'check if current exam is compiled from exam marks or seqeunces Part 2 
                cols(12) = 3
                If ExamPercent2("") = 100 Then
                    cols(10) = 0
                    cols(11) = 0
                End If
            Else
                cols(12) = 0
            End If
            If Seq2Percent2("") = 100 Then  'If current exam is compiled from only sequences, Check if seq part1 is 100% or 0
                cols(10) = 0
            End If
            If Seq2Percent2("") = 0 Then    'If current exam is compiled from only sequences, Check if seq part2 is 100% or 0
                cols(11) = 0
            End If

            If ExamPercent3("") > 0 Then    'check if current exam is compiled from exam marks or seqeunces Part 3
                cols(15) = 3
                If ExamPercent3("") = 100 Then
                    cols(13) = 0
                    cols(14) = 0
                End If
            Else
                cols(15) = 0
            End If
            If Seq2Percent3("") = 100 Then  'If current exam is compiled from only sequences, Check if seq part1 is 100% or 0
                cols(13) = 0
            End If
            If Seq2Percent3("") = 0 Then    'If current exam is compiled from only sequences, Check if seq part2 is 100% or 0
                cols(14) = 0
            End If
        End If
        tot = 0
        For i = 0 To cols.Length - 1
            tot += cols(i)
        Next

        ' Widths are proportional to the ratios in cols. For example, a usable width of 680 and a
        ' ratio total of 34 give w = 20, so the name column (14) is 280 wide. Integer division
        ' leaves the remainder unused at the right. tot is never zero because the name column
        ' always has ratio 14.
        w = (PR.Width - 2 * pm) \ tot
        sw = 0
        For i = 0 To cols.Length - 1
            If i <> 2 Then
                sw += cw(i)
            End If
            cw(i) = cols(i) * w
        Next
    End Sub
    Private Function CountPages(firstTop As Integer, otherTop As Integer, headH As Integer, rowH As Single, limit As Single, rows As Integer) As Integer
        Dim n As Integer = 1
        Dim y As Integer = firstTop + headH
        For l As Integer = 0 To rows - 1
            y += rowH
            If y > limit And l < rows - 1 Then
                n += 1
                y = otherTop + headH
            End If
        Next
        Return n
    End Function
    Private Sub ReadClassData()
        Dim str2 As String = ""
        If subjectID <> "" Then   'if subject is defined
            str2 = " AND snum IN (SELECT students_snum FROM registration, results WHERE registration_acadyears_id=acadyears_id AND registration_students_snum=students_snum AND subjects_id=" & subjectID & " AND registration.acadyears_id = " & AcadYear & " AND registration.class_series_classes_id = " & cls & " AND registration.class_series_series_id = " & ser & " AND registration.class_series_streams_id = " & strm & ")"
        End If

        'declare variables
        Dim ADO As TalneVel 'dataAdapter
        Dim i As Long
        Dim idnum As String

        ADO = New TalneVel
10:     Try
            'Set up SQL command to extract data
            ADO.SQL = "SELECT snum, UID, repeater, sname, dob, doe, gender_" & lng & ", gender_id FROM (gender INNER JOIN students ON gender.id = students.gender_id) INNER JOIN registration ON students.snum = registration.students_snum WHERE del=0 AND registration.acadyears_id = @YearID AND registration.class_series_classes_id = @Cls AND registration.class_series_series_id = @Ser AND registration.class_series_streams_id = @strm" & str2 & " ORDER BY ucase(students.sname) ASC;"
            idnum = ADO.SQL  'get sql string with time table parameters
            idnum = idnum.Replace("@YearID", AcadYear)
            idnum = idnum.Replace("@Cls", cls)
            idnum = idnum.Replace("@Ser", ser)
            idnum = idnum.Replace("@strm", strm)

            ADO.InitializeCommand()
            ADO.AddParameter("@YearID", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, AcadYear)
            ADO.AddParameter("@Cls", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, cls)
            ADO.AddParameter("@Ser", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, ser)
            ADO.AddParameter("@strm", MySql.Data.MySqlClient.MySqlDbType.Int16, 20, strm)
            ADO.OpenConnection()
            ADO.DataReader = ADO.Command.ExecuteReader
            ' Rows from the previous class are removed, so MKS holds only this class.
            MKS.Rows.Clear()
            If ADO.DataReader.HasRows Then   'If query returns any result
20:             i = 0    'Initialize i for counting rows
                Do While ADO.DataReader.Read
                    ' i is both the count of rows read and the index of the row just added.
                    MKS.Rows.Add(i)
                    MKS.Rows(i)(0) = (ADO.DataReader("snum")).ToString   'regnumber
30:                 MKS.Rows(i)(1) = (ADO.DataReader("sname")).ToString    'Column for names
                    ' Any gender id other than 1 prints as F.
                    MKS.Rows(i)(2) = IIf((ADO.DataReader("gender_id")).ToString = "1", "M", "F") 'Gender column
                    If lng = "en" Then  'Column for marks
35:                     MKS.Rows(i)(3) = IIf(Dcount("registration", "students_snum='" & (ADO.DataReader("snum")).ToString & "'", "*", False, True) > 1, "O", "N") 'status
                    Else
40:                     MKS.Rows(i)(3) = IIf(Dcount("registration", "students_snum='" & (ADO.DataReader("snum")).ToString & "'", "*", False, True) > 1, "A", "N") 'status
                    End If
50:                 MKS.Rows(i)(3) &= IIf(Conv2bool((ADO.DataReader("repeater")).ToString), "R", "") 'repeater

70:                 MKS.Rows(i)(4) = Format((ADO.DataReader("dob")), "dd MMM yyyy")    'Column for dob
                    MKS.Rows(i)(5) = (ADO.DataReader("UID")).ToString   'regnumber

                    i += 1
                Loop
            End If
            ADO.DataReader.Close()
            ADO.CloseConnection()
        Catch ex As Exception
            ' On error the message is shown and MKS is emptied. An empty result
            ' makes the callers skip the class.
            MKS.Rows.Clear()
            MessageBox.Show(ex.Message, "Read Class data")
        Finally
            If ADO IsNot Nothing Then ADO.Dispose()
        End Try

    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag keeps MKS from being disposed twice on repeated calls.
        If Not Me.disposedValue Then
            MKS.Dispose()
            RemoveHandler printDocument1.PrintPage, AddressOf ClassList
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
