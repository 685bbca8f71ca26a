' Provides the shared state and helpers for an ID card and report card designer. SetColData builds
' ColData, a one-row DataTable whose columns cover school, student, sequence, exam, term and
' annual result fields. GetStudentData then copies a student's values into a row of that shape,
' starting after the fee_balance column, so SetColData must run first. LoadTemplate and LoadIDPage
' read a card's items and page settings from the iditem and ids tables through TalneVel, and
' NewItem gives each loaded item a unique name. The remaining functions serve drawing and storage:
' rounded paths and clipped images, alignment conversion, point rotation, and Base64 or text round
' trips for images, strings and fonts.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports MySql.Data.MySqlClient
Imports QRCoder
Module Module1
    Public si As New Iitem
    ''' <summary>
    ''' Receives its columns from SetColData and keeps at least one row, whose row 0 SetColData
    ''' seeds with sample school names.
    ''' </summary>
    Public ColData As New DataTable
    Public _df As ID_Designer
    Public IDReport As IDPage
    Public MySQLrequests As Integer = 0
    ''' <summary>
    ''' Both faces start from the same 680 by 432 constructor arguments; LoadIDPage later assigns w
    ''' and h from the ids row when a page is loaded through it.
    ''' </summary>
    Public FrontSide As IDPage = New IDPage(680, 432)
    Public BackSide As IDPage = New IDPage(680, 432)
    ''' <summary>
    ''' Holds five names that match string columns SetColData adds (logo, principal_sign, stamp,
    ''' nat_flag, photo); it is filled once and never cleared.
    ''' </summary>
    Public _imFields As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Rebuilds the ColData columns on every call, and their order matters: GetStudentData copies
    ''' from the first column after fee_balance to the end. _imFields is filled only on the first call.
    ''' </summary>
    Public Sub SetColData()
        ' The Count check keeps repeated calls from adding the five names again, while the columns
        ' below are rebuilt each time.
        If _imFields.Count = 0 Then
            _imFields.Add("logo")
            _imFields.Add("principal_sign")
            _imFields.Add("stamp")
            _imFields.Add("nat_flag")
            _imFields.Add("photo")
        End If
        ' Only the columns are cleared and existing rows stay, which is why a row is added further
        ' down only when the table is still empty.
        ColData.Columns.Clear()
        'SchoolTable
        ColData.Columns.Add("schoolname_en", Type.GetType("System.String"))
        ColData.Columns.Add("schoolname_fr", Type.GetType("System.String"))
        ColData.Columns.Add("school_reg_num", Type.GetType("System.String"))
        ColData.Columns.Add("LongSchoolname_en", Type.GetType("System.String"))
        ColData.Columns.Add("LongSchoolname_fr", Type.GetType("System.String"))
        ColData.Columns.Add("AcademicYear", Type.GetType("System.String"))
        ColData.Columns.Add("town", Type.GetType("System.String"))
        ColData.Columns.Add("email", Type.GetType("System.String"))
        ColData.Columns.Add("tel", Type.GetType("System.String"))
        ColData.Columns.Add("logo", Type.GetType("System.String"))
        ColData.Columns.Add("principal", Type.GetType("System.String"))
        ColData.Columns.Add("principal_sign", Type.GetType("System.String"))
        ColData.Columns.Add("stamp", Type.GetType("System.String"))
        ColData.Columns.Add("nat_flag", Type.GetType("System.String"))
        ColData.Columns.Add("RegionalDelegation_en", Type.GetType("System.String"))
        ColData.Columns.Add("DivisionalDelegation_en", Type.GetType("System.String"))
        ColData.Columns.Add("RegionalDelegation_fr", Type.GetType("System.String"))
        ColData.Columns.Add("DivisionalDelegation_fr", Type.GetType("System.String"))
        ColData.Columns.Add("country_en", Type.GetType("System.String"))
        ColData.Columns.Add("country_fr", Type.GetType("System.String"))
        ColData.Columns.Add("motto_en", Type.GetType("System.String"))
        ColData.Columns.Add("motto_fr", Type.GetType("System.String"))
        'student fields
        ColData.Columns.Add("ministry_en", Type.GetType("System.String"))
        ColData.Columns.Add("ministry_fr", Type.GetType("System.String"))
        ColData.Columns.Add("regnum", Type.GetType("System.String"))
        ColData.Columns.Add("unique_id", Type.GetType("System.String"))
        ColData.Columns.Add("studentname", Type.GetType("System.String"))
        ColData.Columns.Add("gender_en", Type.GetType("System.String"))
        ColData.Columns.Add("gender_fr", Type.GetType("System.String"))
        ' The column types matter because GetStudentData assigns values into these typed columns,
        ' so dob, repeater, level and enrolment must receive values convertible to DateTime,
        ' Boolean and Int16.
        ColData.Columns.Add("dob", Type.GetType("System.DateTime"))
        ColData.Columns.Add("pob", Type.GetType("System.String"))
        ColData.Columns.Add("repeater", Type.GetType("System.Boolean"))
        ColData.Columns.Add("classname", Type.GetType("System.String"))
        ColData.Columns.Add("class", Type.GetType("System.String"))
        ColData.Columns.Add("classmaster", Type.GetType("System.String"))
        ColData.Columns.Add("level", Type.GetType("System.Int16"))
        ColData.Columns.Add("specialty", Type.GetType("System.String"))
        ColData.Columns.Add("specialtyname", Type.GetType("System.String"))
        ColData.Columns.Add("sectionname", Type.GetType("System.String"))
        ColData.Columns.Add("stream", Type.GetType("System.String"))
        ColData.Columns.Add("enrolment", Type.GetType("System.Int16"))
        ColData.Columns.Add("photo", Type.GetType("System.String"))
        ColData.Columns.Add("fees", Type.GetType("System.Decimal"))
        ColData.Columns.Add("fee_paid", Type.GetType("System.Decimal"))
        ColData.Columns.Add("fee_balance", Type.GetType("System.Decimal"))
        ' With DynamicExams, columns are named from each id in the exam table; for example, id 7
        ' yields Seq7Avg through Seq7TotalScore, twelve columns, with no SubjectsAttempted column,
        ' unlike the fixed branch.
        If DynamicExams Then
            Dim dt As DataTable = DBmodule.getdatatable("SELECT id FROM exam", "", True, 0)
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Column 0 of each row is the exam id and is converted implicitly to Integer, so
                ' the column names follow the stored ids rather than their count.
                Dim eid As Integer = dt.Rows(i)(0)
                ColData.Columns.Add("Seq" & eid & "Avg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "Rank", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "ClassAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "Remark_en", Type.GetType("System.String"))
                ColData.Columns.Add("Seq" & eid & "Remark_fr", Type.GetType("System.String"))
                ColData.Columns.Add("Seq" & eid & "Sat", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & eid & "Passed", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & eid & "SubjectsPassed", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & eid & "MinAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "MaxAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "TotalCoef", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & eid & "TotalScore", Type.GetType("System.Decimal"))
            Next
        Else 'for older account with fixed examids
            ' The fixed branch always produces Seq1 to Seq6, thirteen columns each, which is 78
            ' columns.
            For i As Integer = 1 To 6
                ColData.Columns.Add("Seq" & i & "Avg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "Rank", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "ClassAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "Remark_en", Type.GetType("System.String"))
                ColData.Columns.Add("Seq" & i & "Remark_fr", Type.GetType("System.String"))
                ColData.Columns.Add("Seq" & i & "Sat", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & i & "Passed", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & i & "SubjectsAttempted", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & i & "SubjectsPassed", Type.GetType("System.Int16"))
                ColData.Columns.Add("Seq" & i & "MinAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "MaxAvg", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "TotalCoef", Type.GetType("System.Decimal"))
                ColData.Columns.Add("Seq" & i & "TotalScore", Type.GetType("System.Decimal"))
            Next
        End If
        ' Each of the three passes adds thirteen Exam columns and fourteen Term columns; Term has
        ' the extra plain Remark column.
        For i As Integer = 1 To 3 'exam fields
            ColData.Columns.Add("Exam" & i & "Avg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "Rank", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "ClassAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "Remark_en", Type.GetType("System.String"))
            ColData.Columns.Add("Exam" & i & "Remark_fr", Type.GetType("System.String"))
            ColData.Columns.Add("Exam" & i & "Sat", Type.GetType("System.Int16"))
            ColData.Columns.Add("Exam" & i & "Passed", Type.GetType("System.Int16"))
            ColData.Columns.Add("Exam" & i & "SubjectsAttempted", Type.GetType("System.Int16"))
            ColData.Columns.Add("Exam" & i & "SubjectsPassed", Type.GetType("System.Int16"))
            ColData.Columns.Add("Exam" & i & "MinAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "MaxAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "TotalCoef", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Exam" & i & "TotalScore", Type.GetType("System.Decimal"))
            'Term fields
            ColData.Columns.Add("Term" & i & "Avg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "Rank", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "ClassAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "Remark_en", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Remark_fr", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Remark", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Sat", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "Passed", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "SubjectsAttempted", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "SubjectsPassed", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "MinAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "MaxAvg", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "TotalCoef", Type.GetType("System.Decimal"))
            ColData.Columns.Add("Term" & i & "TotalScore", Type.GetType("System.Decimal"))
        Next
        'annual Fields
        ColData.Columns.Add("AnnualAvg", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualRank", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualClassAvg", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualRemark_en", Type.GetType("System.String"))
        ColData.Columns.Add("AnnualRemark_fr", Type.GetType("System.String"))
        If lng = "en" Then
            ColData.Columns.Add("AnnualRemark", Type.GetType("System.String"))
        Else
            ColData.Columns.Add("AnnualRemark", Type.GetType("System.String"))
        End If
        ColData.Columns.Add("AnnualSat", Type.GetType("System.Int16"))
        ColData.Columns.Add("AnnualPassed", Type.GetType("System.Int16"))
        ColData.Columns.Add("AnnualSubjectsAttempted", Type.GetType("System.Int16"))
        ColData.Columns.Add("AnnualSubjectsPassed", Type.GetType("System.Int16"))
        ColData.Columns.Add("AnnualMinAvg", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualMaxAvg", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualTotalCoef", Type.GetType("System.Decimal"))
        ColData.Columns.Add("AnnualTotalScore", Type.GetType("System.Decimal"))
        'other fields
        For i As Integer = 1 To 3
            ColData.Columns.Add("Term" & i & "Decision_en", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Decision_fr", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Note", Type.GetType("System.String"))
            ColData.Columns.Add("Term" & i & "Absences", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "AttendedDC", Type.GetType("System.Boolean"))
            ColData.Columns.Add("Term" & i & "Warned", Type.GetType("System.Boolean"))
            ColData.Columns.Add("Term" & i & "Suspended", Type.GetType("System.Boolean"))
            ColData.Columns.Add("Term" & i & "MightBeExpelled", Type.GetType("System.Boolean"))
        Next
        ' Ensures row 0 exists before the two school name cells are written, and keeps a row that
        ' survived an earlier call.
        If ColData.Rows.Count = 0 Then
            ColData.Rows.Add()
        End If
        ColData.Rows(0)("schoolname_en") = "Government High School Cameroon"
        ColData.Rows(0)("schoolname_fr") = "Lycee Bilingue de Cameroun"
        ' These rank and sat columns are added after the row exists, so row 0 gets DBNull in them;
        ' they still lie after fee_balance, so GetStudentData copies them.
        For i As Integer = 1 To 3
            ColData.Columns.Add("Term" & i & "genRank", Type.GetType("System.Int16"))
            ColData.Columns.Add("Term" & i & "genSat", Type.GetType("System.Int16"))
        Next
        ColData.Columns.Add("AnnualgenRank", Type.GetType("System.Int16"))
        ColData.Columns.Add("AnnualgenSat", Type.GetType("System.Int16"))
    End Sub
    ''' <summary>
    ''' Copies one student's result values into the ColData row R. Every column after fee_balance
    ''' must exist in both student.Student_Data's table and R's table; each missing column shows its
    ''' own message box and is skipped.
    ''' </summary>
    Public Sub GetStudentData(ByRef R As DataRow, _
                            student As StudentRC)
        ' The names are lowercase because each column name is lowered before the check, so
        ' Term1Remark and AnnualRemark are skipped while Term1Remark_en and the like are still
        ' copied.
        Dim DefColData As List(Of String) = New List(Of String)
        DefColData.Add("term1remark")
        DefColData.Add("term2remark")
        DefColData.Add("term3remark")
        DefColData.Add("annualremark")
        Dim i As Integer
        Dim cn As String
        Dim sb As New System.Text.StringBuilder
        'check for disciplinary record fields
        For Each cn In student.DisciplinaryRecord.Keys
            If Not ColData.Columns.Contains(cn) Then ColData.Columns.Add(cn)
            If Not student.Student_Data.Table.Columns.Contains(cn) Then student.Student_Data.Table.Columns.Add(cn)
            ' An empty value is stored as DBNull rather than an empty string, so a blank record
            ' reads as missing in the copied row.
            If student.DisciplinaryRecord(cn) = "" Then
                student.Student_Data(cn) = DBNull.Value
            Else
                student.Student_Data(cn) = student.DisciplinaryRecord(cn)
            End If
            sb.AppendLine(cn)
        Next

        ' Copying starts at the first column after fee_balance and runs to the last column, so only
        ' columns that SetColData adds after fee_balance, plus disciplinary columns appended above,
        ' reach R. School and student identity columns added earlier are never copied here.
        i = ColData.Columns.IndexOf("fee_balance") + 1
        ' If fee_balance were absent, IndexOf would return -1, the start would be 0, and every
        ' ColData column would be copied.
        For z As Integer = i To ColData.Columns.Count - 1
            Dim cnme As String = ColData.Columns(z).ColumnName
            If Not DefColData.Contains(cnme.ToLower) Then
                ' The student table is checked first, then R's own table, because R may belong to
                ' a table other than ColData; each missing column gets its own message box, and
                ' that one column is skipped.
                If Not student.Student_Data.Table.Columns.Contains(cnme) Then
                    MessageBox.Show("Student table does not contain '" & cnme & "'")
                ElseIf Not R.Table.Columns.Contains(cnme) Then
                    MessageBox.Show("ColData table does not contain '" & cnme & "'")
                Else
                    ' The DataRow indexer converts the value to R's column type, so a value that
                    ' cannot be converted throws here.
                    R(cnme) = student.Student_Data(cnme)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Points the designer's property grid at the chosen object and shows its name in the label.
    ''' </summary>
    Public Sub ShowProperties(obj As Object)
        _df.propertyGrid1.SelectedObject = obj
        ' obj.name is resolved late-bound at run time, so obj must expose a name member or the
        ' call throws.
        _df.propertyname.Text = obj.name
    End Sub
    ''' <summary>
    ''' Replaces every occurrence of Oldvalue using the given StringComparison, which String.Replace
    ''' on older frameworks does not offer, so case-insensitive replacement is possible.
    ''' </summary>
    Public Function ReplaceX(s As String, _
                          ByVal Oldvalue As String, _
                          ByVal Newvalue As String, _
                          ByVal comparisontype As StringComparison) As String
        If s Is Nothing Then
            Return Nothing
        End If
        ' An empty Oldvalue returns s unchanged; without this, IndexOf would match the empty
        ' string at pos on every pass and the loop would never end.
        If String.IsNullOrEmpty(Oldvalue) Then
            Return s
        End If
        Dim sb As System.Text.StringBuilder = _
            New System.Text.StringBuilder(Math.Min(4096, s.Length))
        Dim pos As Integer = 0
        ' Example with s "aXbx", Oldvalue "x", Newvalue "-" and OrdinalIgnoreCase: a match at 1
        ' appends "a-" and pos becomes 2, a match at 3 appends "b-" and pos becomes 4, the next
        ' search returns -1, and the result is "a-b-".
        While True
            Dim nextPos As Integer = s.IndexOf(Oldvalue, pos, comparisontype)
            If nextPos < 0 Then
                Exit While
            End If
            sb.Append(s, pos, nextPos - pos)
            sb.Append(Newvalue)
            ' The search resumes after the matched text, so text that was just inserted is never
            ' searched again.
            pos = nextPos + Oldvalue.Length
        End While
        sb.Append(s, pos, s.Length - pos)
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Uses the Font TypeConverter to make a text form that stringToFont can turn back into the
    ''' same font.
    ''' </summary>
    Public Function fontToString(Font As Font) As String
        Dim converter As ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(System.Drawing.Font))
        Return converter.ConvertToString(Font)
    End Function
    Public Function stringToFont(str As String) As Font
        ' An empty string, or Nothing, which VB compares equal to "", yields Arial 8, so stored
        ' rows with no font still draw.
        If str = "" Then
            Return New Font("arial", 8)
        End If
        Dim converter As ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(System.Drawing.Font))
        Return CType(converter.ConvertFromString(str), Font)
    End Function
    ''' <summary>
    ''' Encodes the image in the given format as Base64 text; any failure while saving returns "".
    ''' </summary>
    Public Function ImageToBase64(img As Image, format As System.Drawing.Imaging.ImageFormat) As String
        Try
            Using ms As MemoryStream = New MemoryStream()
                img.Save(ms, format)
                Dim imgBytes As Byte() = ms.ToArray()
                Dim imgBase64 As String = Convert.ToBase64String(imgBytes)
                Return imgBase64
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Both an empty string and undecodable data give a blank 10 by 10 bitmap, so callers always
    ''' get a usable Image and never Nothing.
    ''' </summary>
    Public Function Base64ToImage(base64String As String) As Image
        If base64String = "" Then
            Return New Bitmap(10, 10)
        End If
        Try
            Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
            ' The stream is not disposed because an Image made by Image.FromStream needs its
            ' stream for as long as the image exists.
            Dim ms As MemoryStream = New MemoryStream(imageBytes, 0, imageBytes.Length)
            ms.Write(imageBytes, 0, imageBytes.Length)
            Dim image As Image = image.FromStream(ms, True)
            Return image
        Catch ex As Exception
            Return New Bitmap(10, 10)
        End Try
    End Function
    ''' <summary>
    ''' Encodes the text as UTF-8 bytes and then as Base64; Nothing becomes "", so the result is
    ''' never Nothing.
    ''' </summary>
    Public Function String2Base64(str As String) As String
        If str Is Nothing Then str = ""
        Dim plainTextBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)
        Dim base64str As String = Convert.ToBase64String(plainTextBytes)
        Return base64str
    End Function
    ''' <summary>
    ''' Reverses String2Base64; empty input, invalid Base64 and any decoding error all return "".
    ''' </summary>
    Public Function Base642String(str As String) As String
        If str = "" Then Return ""
        Try
            Dim base64str As Byte() = Convert.FromBase64String(str)
            Dim base64decodedstr As String = System.Text.Encoding.UTF8.GetString(base64str)
            Return base64decodedstr
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Sub DrawRectangle(g As Graphics, pn As Pen, R As Rectangle)
        ' A pen of width 0 means no border here, so nothing is drawn rather than a hairline.
        If pn.Width > 0 Then
            g.DrawRectangle(pn, R)
        End If

    End Sub
    ''' <summary>
    ''' Grows each side by bw; for example, (10, 10, 100, 50) with bw 3 becomes (7, 7, 106, 56), and
    ''' a negative bw shrinks the rectangle instead.
    ''' </summary>
    Public Function InflateRectangle(R As Rectangle, bw As Integer) As System.Drawing.Rectangle
        Dim RE As Rectangle = New Rectangle(R.X - bw, R.Y - bw, R.Width + 2 * bw, R.Height + 2 * bw)
        Return RE
    End Function
    ''' <summary>
    ''' Returns the area left inside R after padding; R (0, 0, 200, 100) with padding left 5, top 4,
    ''' right 5, bottom 6 gives (5, 4, 190, 90). Padding larger than R gives a negative width or
    ''' height.
    ''' </summary>
    Public Function FindTextRec(R As Rectangle, m As System.Windows.Forms.Padding) As System.Drawing.Rectangle
        Dim h, w As Integer
        Dim x As Integer = R.X + m.Left
        Dim y As Integer = R.Y + m.Top
        w = R.Width - m.Left - m.Right
        h = R.Height - m.Top - m.Bottom
        Dim rt As New Rectangle(x, y, w, h)
        Return rt
    End Function
    ''' <summary>
    ''' The horizontal part of the alignment sets Alignment and the vertical part sets
    ''' LineAlignment; a value matching no case keeps the StringFormat defaults.
    ''' </summary>
    Public Function CA2SF(ca As System.Drawing.ContentAlignment) As System.Drawing.StringFormat
        Dim sf As New StringFormat
        Select Case ca
            Case ContentAlignment.TopLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.MiddleLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
        End Select
        Return sf
    End Function
    ''' <summary>
    ''' Builds an IDPage for one template side from its iditem rows; size and background are not
    ''' read here but by LoadIDPage.
    ''' </summary>
    Public Function LoadTemplate(ID As Integer, side As Integer) As IDPage
        ' Runs before the query so the iditem table can be prepared before it is read.
        CheckIDcardTable()
        Dim p As New IDPage(100, 200)
        Dim ar As New ArrayList
        Dim i As Object
        Using lnb As New TalneVel
            Try
                ' ORDER BY pos makes the item list follow the stored drawing order; ID and side
                ' are integers joined into the SQL text.
                lnb.SQL = "SELECT * FROM iditem WHERE temp_id=" & ID & " AND side=" & side & " ORDER BY pos"
                i = Nothing
                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader()
                If lnb.DataReader.HasRows Then
                    While lnb.DataReader.Read
                        Dim rc As Rectangle
                        Dim crc As RectangleConverter
                        Dim ctps As String
                        crc = New RectangleConverter
                        ' The rec column holds a rectangle in RectangleConverter's text form.
                        rc = crc.ConvertFromString(lnb.DataReader("rec").ToString)
                        ctps = lnb.DataReader("itemtype").ToString
                        ' The itemtype text chooses the class, and NewItem names each item from
                        ' that text plus a number that is unique within the items already read,
                        ' such as Label1 and then Label2.
                        Select Case ctps
                            Case "Label"
                                i = New LabelItem(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                            Case "Shape"
                                i = New shapeItem(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                            Case "Image"
                                i = New ImageItem(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                            Case "DataLabel"
                                i = New DataLabel(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                            Case "DataImage"
                                i = New DataImage(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                            Case "FeeCard"
                                i = New FeeTable(rc)
                                i.nm = NewItem(ctps, ar)
                                i.itemtype = ctps
                        End Select
                        i.txt = lnb.DataReader("txt").ToString
                        ' The integer columns are cast straight to ContentAlignment and Color ARGB
                        ' values, so stored numbers must match those encodings.
                        i.txtalign = CType(lnb.DataReader("textalign"), System.Drawing.ContentAlignment)
                        i.fnt = stringToFont(lnb.DataReader("fnt").ToString)
                        i.fcolor = System.Drawing.Color.FromArgb(CType(lnb.DataReader("fcolor"), Integer))
                        i.bw = lnb.DataReader("bw")
                        i.bcolor = System.Drawing.Color.FromArgb(CType(lnb.DataReader("bcolor"), Integer))
                        i.linecolor = System.Drawing.Color.FromArgb(CType(lnb.DataReader("linecolor"), Integer))
                        i.BorderRad = lnb.DataReader("BorderRad")
                        i.pos = lnb.DataReader("pos")
                        Try
                            ' TryCast gives Nothing for a NULL img column, leaving the image
                            ' unset; bytes that fail to decode are ignored, so a bad image does
                            ' not stop the load.
                            Dim byteArray As Byte() = TryCast(lnb.DataReader("img"), Byte())
                            If byteArray IsNot Nothing Then
                                i.img = Image.FromStream(New MemoryStream(byteArray))
                            End If
                        Catch ex As Exception
                        End Try
                        ' These four integer columns are cast to Iitem's enums, so stored values
                        ' must stay in step with those enum members.
                        i.ImageData = CType(lnb.DataReader("imagedata"), Iitem.ImField)
                        i.TextData = CType(lnb.DataReader("textdata"), Iitem.DField)
                        i.drawshape = CType(lnb.DataReader("drawshape"), Iitem.SType)
                        i.renderas = CType(lnb.DataReader("rendermode"), Iitem.ImageMode)
                        ar.Add(i)
                    End While
                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()
            Catch ex As Exception
                ' On any error the message is shown and the page is still returned with the items
                ' read before the failure.
                MessageBox.Show(ex.Message)
            End Try
        End Using
        p.ID = ID
        p.side = side
        p.IAR = ar
        Return p
    End Function
    ''' <summary>
    ''' Returns nm followed by the smallest positive number not already used as a name in AR; with
    ''' Label1 and Label3 present, it tries Label1, finds it taken, and returns Label2.
    ''' </summary>
    Public Function NewItem(nm As String, _
                            AR As ArrayList) As String
        Dim isn As Boolean = True
        Dim i As Integer
        Dim newname As String
        Do
            newname = nm & (i + 1).ToString
            isn = False
            For y As Integer = 0 To AR.Count - 1
                ' Every entry in AR is cast to Iitem, so the list may hold only Iitem objects.
                Dim nm1 As Iitem = AR.Item(y)
                If newname = nm1.nm Then
                    isn = True
                End If
            Next
            i += 1
        Loop While isn
        Return newname
    End Function
    ''' <summary>
    ''' Fills the given page in place from the first matching ids row and returns the same object;
    ''' if no row matches, the page comes back unchanged.
    ''' </summary>
    Public Function LoadIDPage(Page As IDPage) As IDPage
        Using lnb As New TalneVel
            Try
                lnb.SQL = "SELECT * FROM ids WHERE idid=" & Page.ID & " AND side=" & Page.side & ";"
                lnb.InitializeCommand()
                lnb.OpenConnection()
                lnb.DataReader = lnb.Command.ExecuteReader()
                If lnb.DataReader.HasRows Then
                    lnb.DataReader.Read()
                    Page.h = CType(lnb.DataReader("h"), Integer)
                    Page.w = CType(lnb.DataReader("w"), Integer)
                    ' An empty stored name keeps the page's current nm.
                    Page.nm = IIf(lnb.DataReader("nm").ToString = "", Page.nm, lnb.DataReader("nm").ToString)
                    Page.bw = CType(lnb.DataReader("bw"), Integer)
                    Page.bcolor = System.Drawing.Color.FromArgb(CType(lnb.DataReader("bcolor"), Integer))
                    Page.linecolor = System.Drawing.Color.FromArgb(CType(lnb.DataReader("linecolor"), Integer))
                    ' With no stored background, a blank 100 by 100 bitmap is used, so Page.im is
                    ' set whenever a row was found.
                    Dim byteArray As Byte() = TryCast(lnb.DataReader("im"), Byte())
                    If byteArray IsNot Nothing Then
                        Page.im = Image.FromStream(New MemoryStream(byteArray))
                    Else
                        Page.im = New Bitmap(100, 100)
                    End If
                End If
                lnb.DataReader.Close()
                lnb.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Read ID Template information Error")
            End Try
        End Using
        Return Page
    End Function
    ''' <summary>
    ''' Builds a rounded-rectangle path from four corner arcs running clockwise from the top left.
    ''' </summary>
    Public Function GetPath(rc As System.Drawing.Rectangle, r As Integer) As GraphicsPath
        If r < 0 Then
            r = 0
        End If
        Dim x As Integer = rc.X
        Dim y As Integer = rc.Y
        Dim w As Integer = rc.Width
        Dim h As Integer = rc.Height
        ' The radius is doubled into the arc's bounding size; it is then capped at the height and
        ' width, so rc 100 by 40 with r 30 gives 60, capped to 40, and the short sides become half
        ' circles.
        r <<= 1 ' *2, as the corner diameters are double the radius
        Dim path As GraphicsPath = New GraphicsPath()
        If r > 0 Then
            If r > h Then
                r = h
            End If
            If r > w Then
                r = w
            End If
            ' If adding the arcs throws, the path falls back to a plain rectangle.
            Try
                ' top left arc
                path.AddArc(x, y, r, r, 180, 90)
                ' top right arc
                path.AddArc(x + w - r, y, r, r, 270, 90)
                ' bottom right arc
                path.AddArc(x + w - r, y + h - r, r, r, 0, 90)
                ' bottom left arc
                path.AddArc(x, y + h - r, r, r, 90, 90)
                ' Closing the figure joins the last arc back to the first, which adds the straight
                ' edges between the corners.
                path.CloseFigure()
            Catch ex As Exception
                path.AddRectangle(rc)
            End Try
        Else 'if there are no rounded corners
            path.AddRectangle(rc)
        End If
        Return path
    End Function
    ''' <summary>
    ''' Returns a new bitmap the size of rec; rec's X and Y are ignored, and img is scaled to fill
    ''' the whole area.
    ''' </summary>
    Public Function RoundImageConers(img As Image, rec As Rectangle, rad As Integer) As Image
        Dim roundedImage As Bitmap = New Bitmap(rec.Width, rec.Height)
        Dim rcA As Rectangle = New Rectangle(0, 0, rec.Width, rec.Height)
        Dim g As Graphics = Graphics.FromImage(roundedImage)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.CompositingQuality = CompositingQuality.HighQuality
        ' Clipping to the rounded path before drawing leaves the corners outside it transparent in
        ' the new bitmap.
        g.SetClip(GetPath(rcA, rad), CombineMode.Replace)
        g.DrawImage(img, rcA)
        g.Dispose()
        Return roundedImage
    End Function
    ''' <summary>
    ''' Same as the overload above, but each Padding side is passed as a separate radius to
    ''' DBmodule.GetRoundedRectPath, in the order Left, Top, Right, Bottom.
    ''' </summary>
    Public Function RoundImageConers(img As Image, rec As Rectangle, rad As Padding) As Image
        Dim roundedImage As Bitmap = New Bitmap(rec.Width, rec.Height)
        Dim rcA As Rectangle = New Rectangle(0, 0, rec.Width, rec.Height)
        Dim g As Graphics = Graphics.FromImage(roundedImage)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.CompositingQuality = CompositingQuality.HighQuality
        Dim pth As Drawing2D.GraphicsPath = DBmodule.GetRoundedRectPath(rcA, rad.Left, rad.Top, rad.Right, rad.Bottom)
        g.SetClip(pth, CombineMode.Replace)
        g.DrawImage(img, rcA)
        g.Dispose()
        pth.Dispose()
        Return roundedImage
    End Function
    ''' <summary>
    ''' Maps codes 0 to 7 to shape objects; any other code returns Nothing, which callers must
    ''' handle.
    ''' </summary>
    Public Function NewShape(t As Integer) As Object
        Select Case t
            Case 0
                Return New LineShape
            Case 1
                Return New RectangleShape
            Case 2
                Return New OvalShape
            Case 3
                Return New TextShape
            Case 4
                Return New ImageShape
            Case 5
                Return New BoundTextShape
            Case 6
                Return New BoundImageShape
            Case 7
                Return New GradeBox
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Returns the stored design text for ReportID, or "" when no row exists or any error occurs.
    ''' </summary>
    Public Function LoadReportCardDesign(ReportID As Integer) As String
        Dim design As String = ""
        Using _lnb As New TalneVel
            Try
                _lnb.SQL = "SELECT * FROM reportcarddesign WHERE id=" & ReportID
                _lnb.InitializeCommand()
                _lnb.OpenConnection()
                _lnb.DataReader = _lnb.Command.ExecuteReader()
                If _lnb.DataReader.HasRows Then
                    _lnb.DataReader.Read()
                    design = _lnb.DataReader("design").ToString
                End If
                _lnb.DataReader.Close()
                _lnb.CloseConnection()
            Catch ex As Exception
                ' Only a missing-table error is handled, by creating the table; this call still
                ' returns "", and any other error is dropped without a message.
                If ex.Message.Contains("reportcarddesign' doesn't exist") Then
                    Dim command As String = "CREATE TABLE IF NOT EXISTS `reportcarddesign` " & _
                                            "(`id` int(11) NOT NULL," & _
                                            "`design` longtext) " & _
                                            "ENGINE=InnoDB DEFAULT CHARSET=utf8;"
                    DB_Structure.DBSQL(command, "", True)
                End If
            End Try
        End Using
        Return design
    End Function
    ''' <summary>
    ''' Writes through UPDATE only, so a reportcarddesign row with this id must already exist.
    ''' </summary>
    Public Function SaveReportCardDesign(ReportID As Integer, _
                                            design As String) As Boolean
        Dim success As Boolean = False
        Using _lnb As New TalneVel
            Try
                _lnb.InitializeTransaction()
                _lnb.Command.CommandText = "UPDATE reportcarddesign " & _
                    "SET design=@design WHERE " & _
                    "id=" & ReportID & ";"
                ' The design is sent as a parameter, so its text is never joined into the SQL; its
                ' size is set to 6000000.
                _lnb.AddParameter("@design", MySqlDbType.Text, 6000000, design)
                _lnb.Command.ExecuteNonQuery()
                _lnb.CommitTransaction()
                ' success reflects only that no exception occurred; the affected-row count from
                ' ExecuteNonQuery is not checked, so a missing id row still returns True.
                success = True
            Catch ex As Exception
                _lnb.RollbackTransaction()
                success = False
            End Try
        End Using
        Return success
    End Function
    ''' <summary>
    ''' Rotates pt about the origin (0, 0), not about a centre, by angle degrees; with the y axis
    ''' pointing down, a positive angle turns clockwise on screen.
    ''' </summary>
    Public Function RotatePoint(pt As Point, angle As Integer) As Point
        Dim x As Decimal = pt.X
        Dim y As Decimal = pt.Y
        ' Example: (10, 0) at 90 degrees gives cos near 0 and sin 1, so newX is near 0 and newY is
        ' 10, which returns (0, 10).
        Dim theta As Decimal = (CType(angle, Decimal) * Math.PI / 180.0)
        Dim newX As Integer = (x * Math.Cos(theta)) - (y * Math.Sin(theta))
        Dim newY As Integer = (x * Math.Sin(theta)) + (y * Math.Cos(theta))
        ' The coordinates are rounded to the nearest integer when assigned to Integer, with halves
        ' going to the even number, so rotating a point many times can drift.
        Return New Point(newX, newY)
    End Function
End Module
