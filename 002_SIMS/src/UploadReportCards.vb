' Uploads a generated report-card data file to a web endpoint in fixed-size chunks on a background
' thread, and keeps resume state in a companion meta.json file. Loading the form derives the meta
' path and creates the thread. Timer1 waits for the StudentSelect form to finish generating, reads
' the meta file, offers to resume, then starts the thread and Timer2. UploadData sends each chunk
' with retries and stores the next chunk number as upos after each accepted one. Timer2 polls the
' shared cPos, totalFileParts and completed fields to draw progress, and enables Button2 to
' restart after a failure.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Public Partial Class UploadReportCards
    ''' <summary>
    ''' Written by the upload thread and read by Timer2; while totalFileParts is 0 the progress
    ''' stays at 0%.
    ''' </summary>
    Dim totalFileParts As Integer = 0
    Dim cPos As Integer = 0
    Public cls, ser, strm, cseq As Integer
    Public OK As Boolean = False
    Public fn, mfn As String
    ''' <summary>
    ''' prevPos is a 1-based chunk number. completed becomes True only after the last chunk passes
    ''' the server's health check.
    ''' </summary>
    Dim prevPos As Integer = 1, gdate As String = "", completed As Boolean = False
    Dim th As Thread
    Sub New()
        ' Default sequence; Timer1Tick replaces it with the meta file's seq when present.
        cseq = currentseq
         ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
    Sub Button1Click(sender As Object, e As EventArgs)
        Try
            ' Errors from Abort are ignored so that Close always runs.
            th.Abort()
        Catch ex As Exception

        End Try
        Close()
    End Sub
    
    Sub UploadReportCardsLoad(sender As Object, e As EventArgs)
        panel2.Width = 0
        ' fn must be set before the form loads. Its last nine characters are replaced, so
        ' 7A_data.json gives 7A_meta.json.
        mfn = fn.Substring(0, fn.Length - 9) & "meta.json"
        Dim fi As New io.FileInfo(fn)

        Text += " - " & Classname(cls, ser, strm)
        BackColor = DBmodule.clor
        FormStyle(Me, "")
        ' Created but not started; Timer1Tick starts it once generation has finished.
        th = New Thread(AddressOf UploadData)
        th.IsBackground = True
    End Sub
     Sub Timer1Tick(sender As Object, e As EventArgs)
        Dim ss As StudentSelect
        ss = Application.OpenForms("StudentSelect")
        ' Timer1 is disabled first so this block runs only once.
        If ss.Generating = False Then
            timer1.Enabled = False
            Dim jc As New jSON3
            Dim mdata As Hashtable = jc.Decode(System.IO.File.ReadAllText(mfn))
            gdate = mdata("gdate")
            If mdata.ContainsKey("seq") Then cseq = mdata("seq")
            ' Resume is offered only when upos exists and complete is 0.
            If mdata.ContainsKey("upos") AndAlso mdata("complete") = 0 AndAlso MsgBox("Do you want to resume from the previous position?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                prevpos = mdata("upos")
            ElseIf mdata.ContainsKey("upos") Then
                ' Starting over: UploadData reads its start from upos.
                mdata("upos") = 1
                ' Also reached when the previous upload finished with complete = 1, so a finished
                ' upload restarts from chunk 1.
                System.IO.File.WriteAllText(mfn, (New JSON3).Encode(mdata, 3, False))
            End If

            label1.Text = "Uploading"
            panel1.Visible = true
            pictureBox1.Visible = false
            th.Start()
             timer2.Enabled = True
        End If
    End Sub
    Sub UploadData()
        ' VB array bounds are inclusive, so mspace holds mbi + 1 bytes; mspace.Length is the chunk
        ' size used below.
        Dim mb As Integer = 512, mbi As Integer = (1024 * 512), mspace() As Byte = New Byte(mbi) {}
        ' Nothing to send when the generation wrote no data file (no design for the class).
        If Not File.Exists(fn) Then
            MsgBox("No report cards were generated for this class")
            Exit Sub
        End If
        Dim JC As New jSON3
        Dim mdata As Hashtable = jc.Decode(File.ReadAllText(mfn))
        ' The start chunk comes from the file, not from the prevPos that Timer1Tick set.
        If mdata.ContainsKey("upos") Then prevpos = mdata("upos")
        Using reader As New FileStream(fn, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim filesize As Long = reader.Length
            If filesize < mspace.Length Then
                totalFileParts = 1
            Else
                ' For example, a 1,200,000-byte file with 524,289-byte chunks gives ceiling(2.29)
                ' = 3 parts. An empty file still counts as 1 part.
                totalFileParts = Math.Ceiling(filesize / mspace.Length)
            End If

            cPos = prevpos
            For i As Integer = prevpos To totalFileParts
                ' z counts attempts at this chunk. Any exception bumps it, and the 11th failure
                ' ends the thread with upos still pointing at this chunk, so Button2 resumes here.
                Dim z As Integer = 1
                Do
                    Try
                        Dim builder As New MultipartFormBuilder()
                        builder.AddField("chunks", totalFileParts)
                        builder.AddField("chunk", i)
                        builder.AddField("code", OnlineCode)
                        Dim mfi As New io.FileInfo(fn)
                        Dim fn2 As String = mfi.Name
                        builder.AddField("filename", fn2.Substring(0, fn2.Length - 10))
                        builder.AddField("file_extension", "json")
                        ' Chunk i starts at byte (i - 1) * chunk size, and CLng keeps the product
                        ' in Long. The last chunk may read fewer bytes, so only bytessent bytes
                        ' are copied.
                        reader.Seek(CLng(i - 1) * mspace.Length, SeekOrigin.Begin)
                        Dim bytessent As Integer = reader.Read(mspace, 0, mspace.Length)
                        Dim blist As New List(Of Byte)
                        For ii As Integer = 0 To bytessent - 1
                            blist.Add(mspace(ii))
                        Next
                        builder.AddBytes("report", blist.ToArray)
                        Dim url As String = SaveSettings.GetSetting("reportcards_url", "www.api.example/upload_report_cards.php")
                        Using client As New WebClientExt
                            Try
                                If Not url.Contains("://") Then url = "https://" + url
                                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            Catch ex As Exception
                                url = "http://" + url
                            End Try
                            Dim responseBytes = client.UploadMultipart(url, "POST", builder)
                            Dim responseString As String = Encoding.UTF8.GetString(responseBytes)
                            Dim result As Object = (New jSON3()).Decode(responseString)


                            If Not (result Is Nothing) Then
                                If result("Result") = "OK" Then
                                    ' The server echoes the size it received; a mismatch throws
                                    ' and the same chunk is retried.
                                    If blist.Count = result("filesize") Then

                                        ' The meta file is re-read so that its other keys such as
                                        ' gdate and seq are kept when it is rewritten.
                                        Dim mdata2 As Hashtable = jc.Decode(File.ReadAllText(mfn))
                                        If mdata2.ContainsKey("upos") Then
                                            mdata2("upos") = i + 1
                                        Else
                                            mdata2.Add("upos", i + 1)
                                        End If
                                        If Not mdata2.ContainsKey("complete") Then mdata2.Add("complete", 0)
                                        ' Only the last chunk checks health. A failure resets upos
                                        ' to 1 and ends without retrying.
                                        If i = totalFileParts Then
                                            If result("health") = "OK" Then
                                                mdata2("complete") = 1
                                                completed = True
                                            Else
                                                mdata2("upos") = 1
                                                mdata2("complete") = 0
                                                File.WriteAllText(mfn, (New JSON3).Encode(mdata2, 3, False))
                                                MsgBox("Uploaded file is corrupt, please retry")
                                                completed = False
                                                Exit Sub
                                            End If
                                        Else
                                            mdata2("complete") = 0
                                        End If
                                        File.WriteAllText(mfn, (New JSON3).Encode(mdata2, 3, False))
                                        ' Pause between chunks.
                                        Thread.Sleep(3000)
                                        Exit Do
                                    Else
                                        Throw New Exception("Uploaded file is having an incorrect size")
                                    End If
                                Else
                                    Throw New Exception(result("Message"))
                                End If
                            Else
                                Throw New Exception(responseString)
                            End If
                        End Using
                        
                    Catch ex As Exception
                        If z > 10 Then
                            MessageBox.Show(ex.Message, "Error uploading")
                            Exit Sub
                        Else
                            z += 1
                        End If
                    End Try
                Loop

                ' Marks chunk i as done for Timer2's progress display.
                cpos = i
            Next
        End Using
    End Sub
    Sub Timer2Tick(sender As Object, e As EventArgs)
        Dim cPg As Decimal = 0.00
        If totalFileParts > 0 Then
            ' For example, cPos 2 of 3 parts gives 66.7% in the label and two-thirds of panel1's
            ' width for panel2.
            cPg = cPos / totalFileParts
        End If
        label1.Text = "Uploading . . .     " & RoundAZ(cPg * 100, 1) & "%"
        panel2.Width = Convert.ToInt32(cPg * panel1.Width)
        If completed Then
            label1.Text = "Upload completed successfully"
            button1.Text = "Close"
        Else
            ' A thread that ended without completing, whether after repeated failures or a bad
            ' health check, lets the user retry.
            If th.IsAlive = False Then button2.Enabled = True
        End If
    End Sub
    Sub Button2Click(sender As Object, e As EventArgs)
        button2.Enabled = False
        completed = False
        ' A started Thread cannot be restarted, so a new one is made; UploadData picks up from the
        ' upos stored in the meta file.
        th = New Thread(AddressOf UploadData)
        th.IsBackground = True
        th.Start()
    End Sub
End Class
