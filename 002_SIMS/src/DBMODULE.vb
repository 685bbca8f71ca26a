' Holds the application's shared state as module-level fields and provides general helpers that
' forms call directly. The helpers cover tolerant number and date conversion, green flat styling
' of buttons across nested containers, saving and loading photos and other images as MySQL blobs
' through TalneVel, and building rounded-rectangle paths for drawing. LoadServerSettings fills
' server, uid, pwd and db, which SaveImage later reads to build its connection string, so it must
' run first. SecurityX must be filled before SetStandardSecurity is called for role 1. Every save
' method records its row count in intRowsAffected and reports any failure in a message box instead
' of throwing.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Imports System.Globalization
Imports Microsoft.Win32
Imports System.Threading
Imports System.Drawing.Drawing2D
Partial Module DBmodule
    Public DotNetTarget As String
    Public Version As String
    Public ReleaseDate As Date
    Public OnlineVersion As String
    Public ServerID As String
    Public UseProxy As Boolean
    Public UseSupa As Boolean
    Public ProxyAddress As String
    Public _exit As Boolean
    Public CurrUserID As String
    Public CurrUserNum As String
    Public CurrUsername As String
    Public CurrentAcadYear As Integer
    Public CurrentTerm As Integer
    Public CurrentSeq As Integer
    Public PreviousAcadYear As Integer
    Public AccessLevel As String
    Public ClientLock As Boolean
    Public AyLock As Boolean
    Public RoleID As Integer
    Public AutoSave As Boolean
    Public sec_school As Boolean
    Public exm As Boolean
    Public Pics_in_schoolDB As Boolean
    Public DynamicExams As Boolean
    Public myicon As Icon
    Public licdb As String
    Public licdbd As String
    Public SchData() As String
    Public SchlnameStr As String
    Public plim As Integer
    Public trial As Boolean
    Public logo As Image
    Public back_logo As Image
    Public psign As Image
    Public stamp As Image
    Public nat_flag As Image
    Public principal As String
    Public Lim As Integer
    Public m As MonthCalendar
    Public Dtp As DateTimePicker
    Public dtBox As TextBox

    ''' <summary>
    ''' CultureInfo.GetCultureInfo returns a shared, read-only instance, so this object can be used
    ''' from any form without copying it.
    ''' </summary>
    Public culture As CultureInfo = CultureInfo.GetCultureInfo("en-GB") ' dates are typed day/month/year
    Public SDS As DataSet
    Public clx As DataTable
    Public classes_cache As DataTable
    Public lstate As String
    Public GTable As New DataTable
    Public intRowsAffected As Long
    Public MKS As DataTable
    Public xslt() As String
    Public WMFont As System.Drawing.Font
    Public WMBrush As SolidBrush
    Public RegB() As Byte
    Public MaxidleTime As Long
    Public trans As DataTable
    Public language As Integer
    Public tech As Boolean
    Public section_name As String
    Public specs As String


    Public _pm As Decimal
    Public NotRegistered As String
    Public IncludeDOB As Boolean
    Public ZeroBalance As Boolean

    Public Default_bank As Integer


    Public _displaySectionName As Boolean
    ''' <summary>
    ''' Each character in this string is one that Windows does not allow in a file name; the doubled
    ''' quote inside the literal stands for a single quote character.
    ''' </summary>
    Public BadFilenameChar As String = "\/:*?""<>|"
    Public DateOfPrinting As Date
    Public useCoolPrintPreview As Boolean
    Public BookLetCoverOnA4 As Boolean ' an option for redesigning our book cover to comply with letter and A4 page size requirements
    Public PrintDirectory As String
    Public BatchPrintCount As Integer
    Public OnlineCode As String
    Public Onlineserver As String
    Public Onlineuid As String
    Public Onlinepwd As String
    Public Onlinedb As String
    Public OnlineExpireDate As String
    Public SIMS_server_running As Boolean
    Public ClientList As List(Of ClientInfo)

    Public DataBaseProvider As Integer
    ''' <summary>
    ''' Filled by LoadServerSettings; SaveImage joins these four values into a connection string for
    ''' the pictures database.
    ''' </summary>
    Public server As String
    Public uid As String
    Public pwd As String
    Public db As String
    Public MySQLThreads As Integer

    'multiuser control
    Public LoggedIn As Boolean
    Public sch As Integer
    Public lng As String
    Public _sc As DataTable
    Public ident As String
    Public special As String
    Public WebcamID As Integer
    Public exam_p As Integer
    Public exam_percentages As Integer()
    Public IDTemplate As Integer
    Public UseUID As Boolean
    Public UIDImportSetting() As Boolean
    Public clor As Color
    Public Schoolnames As String()
    Public ShowShortNameOnLetterHead As Boolean
    Public CummulativeSubjectsCount As Boolean
    ' A class's name in SQL (classes, series, streams joined), as Cache_All_Classes builds it: "classname series stream",
    ' or "series - level stream" in a technical section; a "-" series or stream is left out.
    Public gen_classname As String = "CONCAT(classes.classname, IF(series.series_name = '-', '', CONCAT(' ', series.series_name)), IF(streams.name = '-', '', CONCAT(' ', streams.name)))"
    ''' <summary>
    ''' In a technical section, classes.level takes the place of classname, and the series comes
    ''' first with " - " after it.
    ''' </summary>
    Public tech_classname As String = "CONCAT(IF(series.series_name = '-', '', CONCAT(series.series_name, ' - ')), classes.level, IF(streams.name = '-', '', CONCAT(' ', streams.name)))"

    Public imPath As String
    Public theme As Integer

    Public frmclosing As Boolean
    Public _dstart As Date
    Public _dend As Date
    Public AvOfSeq As Boolean
    Public T1Weight As Integer
    Public T2Weight As Integer
    Public T3Weight As Integer
    Public cummulativeFees As Boolean
    Public GTT As DataTable
    Public GenAvg As DataTable
    Public Xgender As Hashtable

    Public MessageCenter As String
    Public SMSPort As String
    Public SMSqueue As DataTable
    Public SendingSMS As Boolean
    Private SMSEngine As SMSCOMMS
    Public SecurityX As Hashtable
    ''' <summary>
    ''' Maps each permission key to True for the current role; SetStandardSecurity rebuilds it, and
    ''' any key missing from it was not granted.
    ''' </summary>
    Public StandardSecurity As Dictionary(Of Integer, Boolean)

    Public _studentImportMap As Hashtable

    Private SendThd As Thread
    Public SerialPort1 As IO.Ports.SerialPort
    Private cbaCheckRunning As Boolean

    ''' <summary>
    ''' Replaces StandardSecurity with a new dictionary on every call. Role 1 gets every key in
    ''' SecurityX, so SecurityX must not be Nothing then. Roles 2 and 3 get an empty dictionary,
    ''' role 4 gets only key 17, and any other role also gets an empty one. VB Case blocks do not
    ''' fall through, so the empty Case 2 and Case 3 grant nothing.
    ''' </summary>
    Public Sub SetStandardSecurity(ByVal userRole As Integer)
        StandardSecurity = New Dictionary(Of Integer, Boolean)
        Select Case userRole
            Case 1
                For Each key As Integer In SecurityX.Keys
                    StandardSecurity.Add(key, True)
                Next
            Case 2
            Case 3
            Case 4
                StandardSecurity.Add(17, True)
        End Select
    End Sub

    Public Function DeveloperMode() As Boolean
        If IO.File.Exists("c:\algo\developer.txt") Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Queries WMI for every Win32_Processor and joins their ProcessorId values with ", ". Any
    ''' failure is swallowed, so the result may be empty or may hold only the IDs read before the
    ''' error.
    ''' </summary>
    Public Function cpuID() As String
        Dim cpuSno As String = ""
        Try

            ' Use WMI object selecting cpu from win32_processor class
            Dim searcher As Object
            Dim strComputer As String = "."
            searcher = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\cimv2")

            ' Obtain a collection of objects from the win32_processor instance in the searcher 
            For Each oReturn In searcher.ExecQuery("Select * from Win32_Processor")
                cpuSno &= ", " & oReturn.ProcessorId
            Next
            ' Each ID is added with a leading ", ", so the first two characters are removed. For
            ' example, IDs A and B build ", A, B", which becomes "A, B".
            If cpuSno.Length > 0 Then cpuSno = cpuSno.Substring(2)

        Catch ex As Exception

        End Try
        Return cpuSno
    End Function
    Public Sub LoadServerSettings()

        ' The second argument to each GetSetting call is the value used when nothing is saved for
        ' that setting.
        DataBaseProvider = SaveSettings.GetSetting("provider", 4)
        server = SaveSettings.GetSetting("server", "")
        uid = SaveSettings.GetSetting("uid", "")
        pwd = SaveSettings.GetSetting("pwd", "")
        db = SaveSettings.GetSetting("db", "")


    End Sub

    ''' <summary>
    ''' Only commas are replaced with dots, so "12,5" becomes "12.5"; no other characters are
    ''' touched.
    ''' </summary>
    Public Function Regionalize(ByVal mk As String) As String
        Dim s As String = mk.Replace(",", ".")
        Return s
    End Function

    ''' <summary>
    ''' Converts any value to Decimal and never throws. Nothing, DBNull, empty text and
    ''' unparseable text all give 0. The final parse uses the invariant culture's number format.
    ''' </summary>
    Public Function xVal(ByVal xvalue As Object) As Decimal
        ' The GoTo labels pick the text to parse: x handles Nothing, DBNull and empty text by
        ' using "0", and y handles everything else by using ToString.
        Try

            Dim vx As String = ""
            If Not xvalue Is Nothing Then
                If xvalue Is DBNull.Value Then
                    GoTo x
                End If

                If xvalue.ToString <> "" Then
                    GoTo y
                End If
            End If
x:
            vx = "0"
            GoTo que
y:
            vx = xvalue.ToString
que:

            ' Spaces and commas are handled before parsing, so " 1 000" becomes "1000" and "12,5"
            ' becomes 12.5. Text that has both a comma and a dot, such as "1,234.56", ends up with
            ' two dots, fails TryParse and returns 0.
            If vx.Contains(" ") Then
                vx = vx.Replace(" ", "")
            End If
            If vx.Contains(",") Then
                vx = vx.Replace(",", ".")
            End If

            Dim s As Decimal = 0
            If vx = "" Then
                Return 0
            ElseIf Decimal.TryParse(vx, NumberStyles.Number, CultureInfo.InvariantCulture, s) Then
                Return s
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' CDec parses with the current culture. If that fails, dots are turned into commas and the
    ''' parse is tried again, for cultures whose decimal separator is a comma. If the second parse
    ''' also fails, its exception reaches the caller. The result is formatted in the current
    ''' culture.
    ''' </summary>
    Public Function RegionNum(ByVal Num As String) As String
        Dim c As Decimal = 0
        Try
            c = CDec(Num)

        Catch ex As Exception
            c = CDec(Num.Replace(".", ","))
        End Try
        Return c.ToString
    End Function

    Public Function GetLastDayOfMonth(ByVal curDate As Date) As Date
        ' DaysInMonth takes leap years into account, so February of a leap year gives day 29.
        Return New Date(curDate.Year, curDate.Month, DateTime.DaysInMonth(curDate.Year, curDate.Month))
    End Function
    Public Function GetFirstDayOfMonth(ByVal curDate As Date) As Date
        Return New Date(curDate.Year, curDate.Month, 1)
    End Function
    Public Sub XMessagebox(ByVal msg As String, Optional ByVal duration As Integer = 0, Optional ByVal parent As Form = Nothing)
        ' ShowDialog blocks until the box closes, so Dispose runs only after it has gone.
        Dim box As New delaybox
        box.msg.Text = msg
        box.delay = duration ' -1 user must close, above 0 seconds to stay open, 0 program closes automatically (stays for 4s)
        box.ShowDialog(parent)
        box.Dispose()
    End Sub
    Public Function tryReg() As String
        Return ""

    End Function


    Public Sub StyleButton(ByVal btn As Button)
        With btn
            .FlatStyle = FlatStyle.Flat
            .BackColor = Color.LightGreen
            With .FlatAppearance
                .BorderSize = 1
                .BorderColor = Color.Green
                .MouseOverBackColor = Color.FromArgb(217, 224, 120)
                .MouseDownBackColor = Color.Azure
            End With
        End With
    End Sub

    ''' <summary>
    ''' Visits only the direct children of pn and recurses into containers. Type checks use exact
    ''' equality, so subclasses of Button or Panel, and any other container type, are skipped. ex is
    ''' a "*"-separated list of button names to leave unstyled. Each name is compared with the
    ''' control's lowercased name, so entries must be written in lowercase. An empty ex splits into
    ''' one empty entry, which matches no named button.
    ''' </summary>
    Public Sub FormStyle(ByVal pn As Control, Optional ex As String = "")
        For Each c As Control In pn.Controls
            If c.GetType().Equals(GetType(Button)) Then
                Dim ss() = ex.Split("*")
                Dim found = False
                For i = 0 To ss.Length - 1
                    If ss(i) = LCase(c.Name) Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    StyleButton(c)
                End If

            ElseIf c.GetType().Equals(GetType(Panel)) Then
                ' The exclusion list is passed on only into Panels. Buttons inside a
                ' TableLayoutPanel or a GroupBox are styled even when their names are listed.
                nestedPanelp(c, ex)
            ElseIf c.GetType().Equals(GetType(TableLayoutPanel)) Then
                nestedPanelTp(c)
            ElseIf c.GetType().Equals(GetType(GroupBox)) Then
                nestedPanelg(c)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works the same way as the button part of FormStyle, but keeps scanning after a match; the
    ''' result is the same either way.
    ''' </summary>
    Public Sub nestedPanelp(ByVal pn As Panel, Optional ex As String = "")

        For Each c As Control In pn.Controls
            If c.GetType().Equals(GetType(Button)) Then
                Dim sx = ex.Split("*")
                Dim found = False
                For i = 0 To sx.Length - 1
                    If sx(i) = LCase(c.Name) Then
                        found = True
                    End If
                Next
                If found = False Then
                    StyleButton(c)
                End If

            ElseIf c.GetType().Equals(GetType(Panel)) Then
                nestedPanelp(c, ex)
            ElseIf c.GetType().Equals(GetType(GroupBox)) Then
                nestedPanelg(c)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Has no exclusion list, so every Button found below this panel is styled. Nested Panels are
    ''' entered with an empty list.
    ''' </summary>
    Public Sub nestedPanelTp(ByVal pn As TableLayoutPanel)

        For Each c As Control In pn.Controls
            If c.GetType().Equals(GetType(Button)) Then
                StyleButton(c)
            ElseIf c.GetType().Equals(GetType(Panel)) Then
                nestedPanelp(c)
            ElseIf c.GetType().Equals(GetType(GroupBox)) Then
                nestedPanelg(c)
            End If
        Next
    End Sub
    Public Sub nestedPanelg(ByVal pn As GroupBox)

        For Each c As Control In pn.Controls
            If c.GetType().Equals(GetType(Button)) Then
                StyleButton(c)
            ElseIf c.GetType().Equals(GetType(Panel)) Then
                nestedPanelp(c)
            ElseIf c.GetType().Equals(GetType(GroupBox)) Then
                nestedPanelg(c)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the whole file into memory and writes it to the photo column. Staff rows are matched
    ''' by tnum, and rows in every other table by snum. upd is set to 1 in the same statement. A
    ''' count of zero rows is turned into an exception so that the user sees a message when no row
    ''' had that ID.
    ''' </summary>
    Public Sub SaveImageX(ByVal ID As String, ByVal Table As String, ByVal ImageFilePath As String)

        Using db As New TalneVel

            Try
                Using fs As FileStream = New FileStream(ImageFilePath, FileMode.Open, FileAccess.Read)
                    Using br As BinaryReader = New BinaryReader(New BufferedStream(fs))
                        Dim bytes As Byte() = br.ReadBytes(CInt(fs.Length))
                        If Table = "staff" Then
                            db.SQL = "UPDATE " & Table & " SET photo=@photo, upd = 1 WHERE tnum=@ID;"
                        Else
                            db.SQL = "UPDATE " & Table & " SET photo=@photo, upd = 1 WHERE snum=@ID;"
                        End If

                        db.InitializeCommand()
                        ' 2000000 is the size declared for the blob parameter.
                        db.AddParameter("@photo", MySqlDbType.Blob, 2000000, bytes)
                        db.AddParameter("@ID", MySqlDbType.VarChar, 20, ID)


                        Try
                            db.OpenConnection()
                            intRowsAffected = db.Command.ExecuteNonQuery()
                            db.CloseConnection()
                            If intRowsAffected = 0 Then Throw New Exception("Failed to Execute Command")
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Using

    End Sub
    ''' <summary>
    ''' Student photos go to a separate database named after db with "_pictures" appended, built
    ''' from the loaded server settings. So LoadServerSettings must have run first. When
    ''' Pics_in_schoolDB is set or the table is staff, con is cleared and TalneVel receives an
    ''' empty string instead.
    ''' </summary>
    Public Sub SaveImage(ByVal ID As String, ByVal Table As String, ms As System.IO.MemoryStream)
        ' This line runs before the Using on the next line, so here db still means the
        ' module-level database name. Inside the Using block, db means the TalneVel instance.
        Dim con = "server=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & db & "_pictures;"
        If Pics_in_schoolDB = True Or Table = "staff" Then
            con = ""
        End If
        Using db As New TalneVel(con)
            Try
                ' Using ms disposes the caller's stream, so the caller must not use it again after
                ' this call.
                Using ms
                    Dim bytes As Byte() = ms.ToArray()
                    If Table = "staff" Then
                        db.SQL = "UPDATE " & Table & " SET photo=@photo, upd = 1 WHERE tnum=@ID;"
                    Else
                        db.SQL = "UPDATE " & Table & " SET photo=@photo, upd = 1 WHERE snum=@ID;"
                    End If

                    db.InitializeCommand()
                    db.AddParameter("@photo", MySqlDbType.Blob, 2000000, bytes)
                    db.AddParameter("@ID", MySqlDbType.VarChar, 20, ID)

                    Try
                        db.OpenConnection()
                        intRowsAffected = db.Command.ExecuteNonQuery()
                        db.CloseConnection()
                        If intRowsAffected = 0 Then Throw New Exception("Failed to Execute Command")
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Shows every table name in the DataSet, one per line, in a single message box.
    ''' </summary>
    Public Sub DatasetRows(ByVal DS As DataSet)
        Dim s = ""
        For i = 0 To DS.Tables.Count - 1
            s &= DS.Tables(i).TableName & vbCrLf

        Next
        MsgBox(s)
    End Sub


    ''' <summary>
    ''' Condition is added as raw SQL after WHERE. When it is empty, the column is set on every row
    ''' of the table. A count of zero rows is reported as "Failed to save image".
    ''' </summary>
    Public Sub SaveImage2(ByVal Table As String, ByVal Column As String, ByVal ImageFilePath As String, Optional ByVal Condition As String = "")

        Using db As New TalneVel

            Try
                Using fs As FileStream = New FileStream(ImageFilePath, FileMode.Open, FileAccess.Read)
                    Using br As BinaryReader = New BinaryReader(New BufferedStream(fs))
                        Dim bytes As Byte() = br.ReadBytes(CInt(fs.Length))

                        If Condition.Length > 0 Then
                            db.SQL = "UPDATE " & Table & " SET " & Column & " = @photo WHERE " & Condition & ";"
                        Else
                            db.SQL = "UPDATE " & Table & " SET " & Column & " = @photo;"
                        End If

                        db.InitializeCommand()
                        db.AddParameter("@photo", MySqlDbType.Blob, 2000000, bytes)

                        Try
                            db.OpenConnection()
                            intRowsAffected = db.Command.ExecuteNonQuery()
                            db.CloseConnection()
                            If intRowsAffected = 0 Then Throw New Exception("Failed to save image")
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Using

    End Sub
    ''' <summary>
    ''' Does the same as the file overload but takes its bytes from ms, and the Using disposes that
    ''' stream.
    ''' </summary>
    Public Sub SaveImage2(ByVal Table As String, ByVal Column As String, ByVal ms As IO.MemoryStream, Optional ByVal Condition As String = "")
        Using db As New TalneVel

            Try
                Using ms
                    Dim bytes As Byte() = ms.ToArray()

                    If Condition.Length > 0 Then
                        db.SQL = "UPDATE " & Table & " SET " & Column & " = @photo WHERE " & Condition & ";"
                    Else
                        db.SQL = "UPDATE " & Table & " SET " & Column & " = @photo;"
                    End If

                    db.InitializeCommand()
                    db.AddParameter("@photo", MySqlDbType.Blob, 2000000, bytes)

                    Try
                        db.OpenConnection()
                        intRowsAffected = db.Command.ExecuteNonQuery()
                        db.CloseConnection()
                        If intRowsAffected = 0 Then Throw New Exception("Failed to save image")
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Using
    End Sub
    ''' <summary>A copy of the image in the file, so that the file is not left locked.</summary>
    Public Function LoadImageCopy(ByVal path As String) As Image
        Using img As Image = Image.FromFile(path)
            Return New Bitmap(img)
        End Using
    End Function
    ''' <summary>Disposes the fonts, pens and other drawing objects a print page made; Nothing is skipped.</summary>
    Public Sub DisposeAll(ByVal ParamArray items() As IDisposable)
        For Each item As IDisposable In items
            If item IsNot Nothing Then item.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Staff photos are looked up by uname here, while SaveImageX and SaveImage match staff by
    ''' tnum. Only the first row is read. A NULL photo makes TryCast return Nothing, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function GetImage(ByVal ID As String, ByVal Table As String) As Image
        Using db As New TalneVel
            Try
                If Table = "staff" Then
                    db.SQL = "SELECT photo FROM  " & Table & " WHERE uname=@ID;"
                Else
                    db.SQL = "SELECT photo FROM  " & Table & " WHERE snum=@ID;"
                End If

                db.InitializeCommand()
                db.AddParameter("@ID", MySqlDbType.VarChar, 10, ID)

                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader()
                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    Dim bytes As Byte() = TryCast(db.DataReader(0), Byte())

                    If bytes IsNot Nothing Then
                        ' An image made with Image.FromStream needs its stream to stay open for as
                        ' long as the image is used, so this MemoryStream is deliberately not
                        ' disposed here.
                        Return Image.FromStream(New MemoryStream(bytes))
                    End If
                End If

                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            Return Nothing
        End Using
    End Function
    ''' <summary>
    ''' Reads Column from the first matching row and returns Nothing when there is no row or the
    ''' value is not a byte array. Without a Condition, it reads the row whose ID is 1.
    ''' </summary>
    Public Function GetImage2(ByVal ID As String, ByVal Table As String, ByVal Column As String, Optional ByVal Condition As String = "") As Image
        Using db As New TalneVel
            Try
                If Condition.Length > 0 Then
                    db.SQL = "SELECT " & Column & " FROM " & Table & " WHERE " & Condition & ";"
                Else
                    db.SQL = "SELECT " & Column & " FROM " & Table & " WHERE ID = 1;"
                End If

                db.InitializeCommand()

                db.OpenConnection()
                db.DataReader = db.Command.ExecuteReader()
                If db.DataReader.HasRows Then
                    db.DataReader.Read()
                    Dim bytes As Byte() = TryCast(db.DataReader(0), Byte())

                    If bytes IsNot Nothing Then
                        Return Image.FromStream(New MemoryStream(bytes))
                    End If
                End If

                db.DataReader.Close()
                db.CloseConnection()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            Return Nothing
        End Using
    End Function
    ''' <summary>
    ''' Adds four quarter-circle arcs clockwise, starting at the top-left corner, then closes the
    ''' figure. For example, with rect (0,0,100,50) and radius 10 the diameter is 20, so the arc
    ''' boxes sit at x 0 or 80 and y 0 or 30.
    ''' </summary>
    Public Function GetRoundedRectPath(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath
        Dim diameter As Integer = 2 * radius
        Dim arcRect As New Rectangle(rect.Location, New Size(diameter, diameter))
        Dim path As New GraphicsPath
        ' top left arc
        path.AddArc(arcRect, 180, 90)

        ' top right arc
        arcRect.X = rect.Right - diameter
        path.AddArc(arcRect, 270, 90)

        ' bottom right arc
        arcRect.Y = rect.Bottom - diameter
        path.AddArc(arcRect, 0, 90)

        ' bottom left arc 
        arcRect.X = rect.Left
        path.AddArc(arcRect, 90, 90)

        path.CloseFigure()
        Return path
    End Function
    ''' <summary>
    ''' radius1 rounds the two top corners and radius2 rounds the two bottom corners. For example,
    ''' with rect (0,0,100,50), radius1 10 and radius2 5, the top arcs use 20×20 boxes and the
    ''' bottom arcs use 10×10 boxes at x 90 or 0 and y 40.
    ''' </summary>
    Public Function GetRoundedRectPath(ByVal rect As Rectangle, ByVal radius1 As Integer, radius2 As Integer) As GraphicsPath
        Dim diameter As Integer = 2 * radius1
        Dim diameter2 As Integer = 2 * radius2
        Dim arcRect As New Rectangle(rect.Location, New Size(diameter, diameter))
        Dim path As New GraphicsPath
        ' top left arc
        path.AddArc(arcRect, 180, 90)

        ' top right arc
        arcRect.X = rect.Right - diameter
        path.AddArc(arcRect, 270, 90)

        ' The arc box is rebuilt at the bottom diameter. Its X and Y are then set from rect.Right
        ' and rect.Bottom so that its corner lines up with the rectangle.
        arcRect = New Rectangle(rect.Location, New Size(diameter2, diameter2))
        ' bottom right arc
        arcRect.X = rect.Right - diameter2
        arcRect.Y = rect.Bottom - diameter2
        path.AddArc(arcRect, 0, 90)

        ' bottom left arc 
        arcRect.X = rect.Left
        path.AddArc(arcRect, 90, 90)

        path.CloseFigure()
        Return path
    End Function
End Module
