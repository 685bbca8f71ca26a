Public Partial Class SendingForm
    Public filename As String
    ''' <summary>
    ''' Sent as UTF-8 bytes in the "datafile" part of the multipart form.
    ''' </summary>
    Public Data As String
    Dim uploading As Boolean = True

    ''' <summary>
    ''' The upload begins as soon as the form loads, with no user action.
    ''' </summary>
    Sub SendingFormLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(me,"")
        send()
    End Sub
    Sub send()
        ' Runs on a background thread so the form stays responsive and the thread does not keep
        ' the process alive.
        Dim t As New System.Threading.Thread(AddressOf uplist)
        t.IsBackground = True
        t.Start()
    End Sub
    Delegate Sub closefrm_delegate()

    ''' <summary>
    ''' Called from the worker thread, so it re-invokes itself on the form's thread before closing.
    ''' </summary>
    Private Sub closefrm()
        If Me.InvokeRequired Then
            Dim d As New closefrm_delegate(AddressOf closefrm)
            Me.Invoke(d)
        Else
            Me.Close()
        End If
    End Sub

    Delegate Sub updateUI_delegate(msg As String)

    ''' <summary>
    ''' Shows the server reply and closes the form, marshalled onto the UI thread in the same way as
    ''' closefrm.
    ''' </summary>
    Private Sub updateUI(msg As String)
        If Me.InvokeRequired Then
            Dim d As New updateUI_delegate(AddressOf updateUI)
            Me.Invoke(d, New Object() {msg})
        Else
            MessageBox.Show(msg, "Server response")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Waits one second, then builds a multipart form and posts it to Webaddress. A failed post
    ''' lets the user retry, which calls uplist again from the start, one-second delay included.
    ''' Cancel closes the form.
    ''' </summary>
    Sub uplist()
        Try
            Threading.Thread.Sleep(1000)
			Dim param as string = filename
			Dim builder As MultipartFormBuilder
			Dim response As String = "" 
			Dim responseBytes As Byte()
			Builder = New MultipartFormBuilder
			builder.AddField("test", "valueexxxxx")
			builder.AddBytes("datafile", System.Text.Encoding.UTF8.GetBytes(Data))
			using client As New WebClientExt
			Try
	            Try
                    ' A failure to select TLS 1.2 is ignored, and the post goes ahead with the
                    ' default protocol.
                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                Catch ex As Exception
    
                End Try
                    Try
                        ' This raises the connection limit for the whole process, not just this
                        ' client.
                        Net.ServicePointManager.DefaultConnectionLimit = 1000
                    Catch ex As Exception
    
                    End Try
                    responseBytes = client.UploadMultipart(Webaddress, "POST", Builder)
                    response = System.Text.Encoding.UTF8.GetString(responseBytes)
		        Catch ex As Exception
		            if MsgBox(ex.Message, MsgBoxStyle.RetryCancel, "Error Sending Multipart") = MsgBoxResult.Retry Then
		                uplist()
		                Return
		            Else	
	                closefrm()
	                Return
	                End If
		        End Try
			End Using

            ' Reached only after a successful post, because both branches of the inner catch
            ' return.
            updateUI(response)

        Catch ex As Exception

            MessageBox.Show(ex.message & vbCrLf & ex.stacktrace, "Error Uploading files")
            closefrm()
        End Try
    End Sub
End Class
