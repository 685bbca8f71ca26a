Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports MySql.Data.MySqlClient


Public Class ClientHandler
    ''' <summary>
    ''' Set once by startClient before the worker thread starts; ProcessData then uses this socket
    ''' for the life of the connection and closes it when its loop ends.
    ''' </summary>
    Dim clientSocket As TcpClient
    Dim clNo As String

    ''' <summary>
    ''' Returns at once: each connected client gets its own background thread running ProcessData,
    ''' so a slow phone never blocks the caller, and background threads do not keep the process
    ''' alive on exit.
    ''' </summary>
    Public Sub startClient(ByVal inClientSocket As TcpClient,
                           ByVal clineNo As String)
        clientSocket = inClientSocket
        clNo = clineNo
        Dim ctThread As Threading.Thread =
            New Threading.Thread(AddressOf ProcessData)
        ctThread.IsBackground = True
        ctThread.Start()
    End Sub

    '---------------------------------------------------------
    ' THIS IS WHERE ALL NETWORK ACTIVITY ON THE SERVER TAKES PLACE
    ' IT IS STARTED IN A NEW THREAD.
    Sub ProcessData()
        ' Each pass handles one request. The loop ends when _exit becomes true or a read returns
        ' zero bytes, and any exception only abandons the current request before the next pass.
        While Not _exit
            Try
                Dim networkStream As NetworkStream = clientSocket.GetStream()
                ' A VB array bound is the upper index, so buf holds 1025 bytes, and buf.Length is
                ' 1025 in the reads below.
                Dim buf(1024) As Byte
                ' Reading First 8 Bytes - Going to try string like:  "TOTALLEN"
                Dim len As Integer = networkStream.Read(buf, 0, 8)
                ' A read of nothing means the phone closed the connection.
                If len = 0 Then Exit While
                Dim totallen As Integer = 0
                ' The 8-byte header is parsed as decimal text, so "00000120" gives totallen 120.
                ' Text that does not parse leaves totallen at 0, which is handled below by a short
                ' sleep and retry.
                Int32.TryParse(System.Text.Encoding.UTF8.GetString(buf, 0, 8), totallen)
                ' This read overwrites the header in buf with the first chunk of the body, so the
                ' header bytes are never part of the collected data.
                len = networkStream.Read(buf, 0,
                       buf.Length)
                If totallen = 0 Then
                    System.Threading.Thread.Sleep(50)
                    Continue While
                End If

                '--------------------------------------------------------
                ' Does all the reading work here. All data sent MUST be at lease 8 bytes long
                ' else it fails to this point.
                Dim b As List(Of Byte) = New List(Of Byte)
                If totallen > 0 Then
                    ' Chunks are appended until at least totallen bytes are collected or the
                    ' stream stays empty for two 20 ms waits. A negative totallen skips the loop,
                    ' leaves the data empty, and the request is dropped at the length check below.
                    While (b.Count < totallen)
                        If len = buf.Length Then
                            b.AddRange(buf)
                        Else
                            ' For whatever reason, if we asked for 1024 bytes and got
                            ' back less, we cannot simply use the buffer that is returned
                            ' or we appending binary zeros to the end. This code would copy
                            ' the data read to a smaller array and then add it to the stream
                            Dim temp() As Byte = New Byte(len - 1) {}
                            Array.Copy(buf, temp, len)
                            b.AddRange(temp)
                        End If
                        System.Threading.Thread.Sleep(20)
                        If Not networkStream.DataAvailable Then System.Threading.Thread.Sleep(20)
                        If Not networkStream.DataAvailable Then Exit While
                        len = networkStream.Read(buf, 0, buf.Length)
                    End While
                End If
                networkStream.Flush()
                Dim data() As Byte = b.ToArray


                Dim index As Integer = 0
                Dim totalDataLen As Integer
                ' The body starts with a 4-character decimal length of the text message. For
                ' example, "0012" followed by 12 bytes of text gives totalDataLen 12. Any bytes
                ' after that text are binary payload.
                If data.Length < 4 Then
                    Continue While
                Else
                    totalDataLen = CInt(System.Text.Encoding.UTF8.GetString(data, index, 4))
                End If
                '-------------------------------------------------------------------

                index += 4
                Dim message As String = System.Text.Encoding.UTF8.GetString(data, index, totalDataLen)

                Dim command As Integer
                Dim signature As String
                Dim strResponse As String
                Dim response() As Byte
                Dim responseStream As MemoryStream

                Dim signiture As String = ""
                ' An optional "sig|" prefix is split off when the message is longer than 16
                ' characters and a "|" appears within its first 15. For "ab12|SELECT …", signiture
                ' becomes "ab12|" and the rest is the query. A "|" at index 0 is ignored.
                If message.Length > 16 Then
                    Dim ndex As Integer = message.IndexOf("|", 0, 15)
                    If ndex > 0 Then
                        signiture = message.Substring(0, ndex) & "|"
                        message = message.Substring(ndex + 1)
                    End If
                End If

                ' SELECT text is run as-is. The reply is the echoed prefix plus the JSON-like text
                ' from NetworkSQL, with no length header written before it.
                If message.StartsWith("SELECT ") Then
                    Dim msg() As Byte
                    Dim strMsg As String = signiture & NetworkSQL(message)
                    Dim mlen As Integer = 150
                    If strMsg.Length < 150 Then mlen = strMsg.Length
                    msg = System.Text.Encoding.UTF8.GetBytes(strMsg)
                    networkStream.Write(msg, 0, msg.Length)
                    Continue While
                Else
                    ' Any other message must look like "17$S1234": the digits before "$" become
                    ' command and the text after it becomes the student number.
                    command = CInt(message.Substring(0, message.IndexOf("$")))
                    signature = message.Substring(message.IndexOf("$") + 1)

                    responseStream = New MemoryStream
                    ' The photo bytes start right after the 4-character length and the text
                    ' message, and run to the end of everything collected.
                    Dim bIndex As Integer = totalDataLen + 4
                    responseStream.Write(data, bIndex, b.Count - bIndex)
                    responseStream.Position = 0
                    strResponse = SavePhoto(signature, responseStream)
                    ' Only the literal "success" from SavePhoto triggers a read-back of the stored
                    ' row. Otherwise the exception text from SavePhoto is sent to the client
                    ' instead.
                    If strResponse = "success" Then
                        strResponse = NetworkSQL("SELECT snum, photo FROM students WHERE snum = '" & MySqlHelper.EscapeString(signature) & "'")
                    End If
                    response = System.Text.Encoding.UTF8.GetBytes(strResponse)
                    networkStream.Write(response, 0, response.Length)
                End If
            Catch ex As Exception

            End Try
            System.Threading.Thread.Sleep(20)
        End While
        clientSocket.Close()
    End Sub


    '-----------------------------------------------------------------------------
    Function SavePhoto(ByVal snum As String, ByVal ms As MemoryStream) As String
        ' Will save a photo to a preset MySQL database.
        Dim img As Image = Image.FromStream(ms)
        ' Streams over 60000 bytes get an extra compression pass here, on top of the one always
        ' applied before saving.
        If ms.Length > 60000 Then
            img = CompressImage(img, 50)
        End If
        Dim conn As String = ""
        ' When pictures are kept in the school database, an empty connection string is passed.
        ' Otherwise the "_pictures" database is named explicitly.
        If Pics_in_schoolDB = False Then
            conn = "server=" & server & _
                    ";uid=" & uid & _
                    ";pwd=" & pwd & _
                    ";database=" & db & "_pictures;"
        End If
        Using MyDB As New SIMS.TalneVel(conn)
            Dim sRet As String
            Try
                MyDB.InitializeTransaction()
                ' This is an upsert keyed on snum. MySQL does not let a named parameter be bound
                ' twice here, so the same bytes go in under @photo1 and @photo2.
                MyDB.Command.CommandText = "INSERT INTO students (snum, photo) VALUES (@snum, @photo1) ON DUPLICATE KEY UPDATE photo=@photo2;"

                Dim im As Image = New Bitmap(img)
                im = CompressImage(im, 50)
                Dim bytes() As Byte = Image2ByteArray(im)
                If bytes IsNot Nothing Then
                    MyDB.AddParameter("@snum", MySqlDbType.VarChar, 255, snum)
                    MyDB.AddParameter("@photo1", MySqlDbType.MediumBlob, 100000, bytes)
                    MyDB.AddParameter("@photo2", MySqlDbType.MediumBlob, 100000, bytes)
                    MyDB.Command.ExecuteNonQuery()
                End If
                ' If the JPEG encoding returns Nothing, nothing is written, but the transaction
                ' still commits and "success" is returned.
                MyDB.CommitTransaction()
                Return "success"
            Catch ex As Exception
                MyDB.RollbackTransaction()
                sRet = ex.Message
                Return sRet
            End Try
        End Using
    End Function

    '-----------------------------------------------------------------------------
    Function getStudent(ByVal sql As String) As Byte()
        Dim conn As String = "server=" & server & _
                           ";uid=" & uid & _
                           ";pwd=" & pwd & _
                           ";database=" & db & "_pictures;"
        ' This chooses the database the opposite way round from SavePhoto's check: the main
        ' database when pictures live there, otherwise "_pictures".
        If Pics_in_schoolDB = True Then
            conn = "server=" & server & _
                           ";uid=" & uid & _
                           ";pwd=" & pwd & _
                           ";database=" & db & ";"
        End If
        Dim Pic() As Byte = Nothing
        Dim snum As String = ""
        Using MyDB As New SIMS.TalneVel(conn)
            Try
                MyDB.SQL = sql
                MyDB.InitializeCommand()
                MyDB.OpenConnection()
                MyDB.DataReader = MyDB.Command.ExecuteReader()
                ' Only the first row is read. Pic stays Nothing when there are no rows, the photo
                ' is NULL, or the value is not a byte array.
                If MyDB.DataReader.HasRows Then
                    MyDB.DataReader.Read()
                    snum = MyDB.DataReader("snum").ToString()
                    If Not MyDB.DataReader("photo") Is DBNull.Value Then
                        Pic = TryCast(MyDB.DataReader("photo"), Byte())
                    End If
                End If

                MyDB.DataReader.Close()
                MyDB.CloseConnection()
            Catch ex As Exception
                ' The error is shown in a message box on the server, and Nothing is returned to
                ' the caller.
                MessageBox.Show(ex.Message)
            End Try
        End Using
        Return Pic
    End Function
    '------------------------------------------------
    Function NetworkSQL(ByVal sql As String) As String
        ' This builds a JSON-like array with every value written as a string. For example, a row
        ' snum=5, name=Ann gives [ { "snum" : "5", "name" : "Ann" } ].
        Dim s As Text.StringBuilder = New Text.StringBuilder
        s.Append("[")
        Try
            Dim datum As DataTable = New DataTable
            LoadDatatable2(datum, sql)
            For itr As Integer = 0 To datum.Rows.Count - 1
                If itr > 0 Then s.Append(",")
                s.Append(" { ")

                For itc As Integer = 0 To datum.Columns.Count - 1
                    If itc > 0 Then
                        s.Append(", ")
                    End If
                    Dim k As String = ""
                    If datum.Columns(itc).ColumnName = "photo" Then
                        Dim v As Byte() = Nothing
                        ' When photos are stored separately and the row has an snum column, the
                        ' photo is fetched by student number through getStudent instead of from
                        ' this result set.
                        If Pics_in_schoolDB = False And datum.Columns.Contains("snum") Then
                            v = getStudent("SELECT snum, photo FROM students WHERE snum = '" & MySqlHelper.EscapeString(datum.Rows(itr)("snum").ToString) & "'")
                        Else
                            If Not datum.Rows(itr)(itc) Is DBNull.Value Then v = CType(datum.Rows(itr)(itc), Byte())
                        End If
                        If Not v Is Nothing Then
                            Using ms As MemoryStream = New MemoryStream(v)
                                Dim im = Image.FromStream(ms)
                                ' Each photo is sent as a 100x100 thumbnail encoded as base64
                                ' JPEG, so rows stay small whatever the stored size.
                                im = im.GetThumbnailImage(100, 100, Nothing, IntPtr.Zero)
                                k = ImageToBase64(im)
                            End Using
                        End If
                    Else
                        ' Only backslashes and double quotes are escaped, so a value like a"b
                        ' becomes a\"b inside the quoted string.
                        k = datum.Rows(itr)(itc).ToString.Replace("\", "\\").Replace("""", "\""")
                    End If

                    s.Append("""" & datum.Columns(itc).ColumnName & """ : """ & k & """")
                Next
                s.Append(" } ")
            Next

        Catch ex As Exception
            ' On failure, an error object is appended inside the same brackets after any rows
            ' already written.
            s.Append("{""Error"": """ & ex.Message & """}")
        End Try
        s.Append("]")
        Return s.ToString
    End Function

    '------------------------------------------------------
    Function Image2ByteArray(im As Image) As Byte()
        Using ms As New MemoryStream
            ' Both helpers re-encode the image as JPEG, whatever its original format.
            im.Save(ms, Imaging.ImageFormat.Jpeg)
            Dim res() As Byte = ms.ToArray
            Return res
        End Using
    End Function
    '----------------------------------
    Function ImageToBase64(im As Image) As String
        Dim str As String = ""
        Using ms As New MemoryStream
            im.Save(ms, Imaging.ImageFormat.Jpeg)
            str = Convert.ToBase64String(ms.ToArray)
        End Using
        Return str
    End Function

End Class
