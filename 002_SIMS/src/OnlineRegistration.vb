Imports MySql.Data.MySqlClient

Public Partial Class OnlineRegistration
	''' <summary>
	''' Starts as the stored registry endpoint setting. If setting TLS 1.2 throws in either worker
	''' method, it is overwritten with a plain-HTTP endpoint, and that change persists for every
	''' later call on this instance.
	''' </summary>
	Dim url As String = SaveSettings.GetSetting("registry_url", "https://registry.example/admin/api.php")
	Dim th As System.Threading.Thread
	''' <summary>
	''' Written by the worker thread when Register ends and polled by Timer1Tick on the UI thread.
	''' succ is set only when finalizeRegistration gets an OK reply.
	''' </summary>
	dim complete As boolean = false
	Dim succ As Boolean = False
	
	Sub Button1Click(sender As Object, e As EventArgs)
		Me.FindForm().Close
	End Sub
	
	Sub Button2Click(sender As Object, e As EventArgs)
		button2.Enabled=false
		Button1.Enabled=false
		label1.Visible=true
		' Cleared before the thread starts so Timer1Tick does not end immediately on the flag left
		' over from a previous attempt.
		complete = false
		th = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Register))
		th.IsBackground = True
		th.Start()
		timer1.Enabled = True
		timer2.Enabled = True
	End Sub
	''' <summary>
	''' Posts the encoded "getID" request, then hands the first returned row's code and exp_date to
	''' finalizeRegistration on this same thread. complete is set even when a request fails, because
	''' every exception is caught inside.
	''' </summary>
	Sub Register()
		Dim datastr As String = "getID"
		datastr = API_Encode(datastr)
		Using client As New Net.WebClient
			Dim responsestring As String
			Dim response
			Try
				Try
					Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
				Catch ex As Exception
					url="http://registry.example/admin/api.php"
				End Try
				responsestring = client.UploadString(url, "POST", datastr)
				Dim parser As New JSON3
				response = parser.Decode(responsestring)
				If Not (response Is Nothing) Then
					If response("Result") = "OK" Then
						Dim rows As List(Of Object) = response("Rows")
						' An OK reply with no rows leaves succ false, so Timer1Tick simply
						' re-enables the buttons.
						If rows.Count > 0 Then
							Dim data As Hashtable = rows(0)
							finalizeRegistration(data("code"), data("exp_date"))
						End If
					Else
						MessageBox.Show(response("Message"), "Server Error registering")
					End If
				Else
					MessageBox.Show("Error returned: " & responsestring, "Error registering")
				End If
			Catch ex As Exception
				MessageBox.Show(ex.Message, "registering")
			End Try
		end Using
		complete = true
	End Sub

	''' <summary>
	''' Fills the placeholders of an INSERT for the school row and posts it, encoded, to the same
	''' url. Single quotes in ID and exp are doubled, so an ID of O'Neil becomes 'O''Neil'.
	''' </summary>
	Sub finalizeRegistration(ID As String, exp As String)
		Dim smscreds As String
		Dim cmd As String = "INSERT INTO school (school_id, demo, whatsappnumber, expire_date, fee_upload, server_cpu, active) VALUES ('$code', $demo, '$tel', '$exp', $fee, '$cpu', 1)"
		cmd = cmd.Replace("$code",ID.Replace("'", "''"))
		cmd = cmd.Replace("$demo","0")
		cmd = cmd.Replace("$tel","")
		cmd = cmd.Replace("$exp",exp.Replace("'", "''"))
		cmd = cmd.Replace("$fee","0")
		cmd = cmd.Replace("$cpu",ServerID)
		cmd = API_Encode(cmd)
		' On success this portal address is joined to the ID as "address@ID", encrypted and
		' upserted into settings row 76.
		smscreds = SaveSettings.GetSetting("portal_url", "https://www.messaging3.example/")
		Using client As New Net.WebClient
			Dim response
			Dim responsestring As String
			Try
				Try
					Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
				Catch ex As Exception
					url="http://registry.example/admin/api.php"
					smscreds = "http://www.messaging.example/"
				End Try
				responsestring = client.UploadString(url, "POST", cmd)
				Dim parser As New JSON3
				response = parser.Decode(responsestring)
				If Not (response Is Nothing) Then
					If response("Result") = "OK" Then
						Dim creds As String = smscreds & "@" & ID 
						creds = LicCrypt.Encrypt(creds, "abcdefgh")
						DB_Structure.DBSQL("INSERT INTO settings (id, val) VALUES (76, '" & creds.Replace("'", "''") & "') ON DUPLICATE KEY UPDATE val = '" & creds.Replace("'", "''") & "';", "", True)
						OnlineCode = ID
						' SendingForm.uplist posts its multipart uploads to Webaddress.
						Webaddress = smscreds
						succ = True
						' The dialogs belong to the window's thread, not to this worker.
						Me.Invoke(Sub()
							Dim p As New ClassListProgress
							p.BackColor = Me.BackColor
							p.listMode = "profile"
							p.ShowDialog(FindForm())
							p.Dispose
							msgbox("Online registration Successful")
						End Sub)
					Else
						MessageBox.Show(response("Message"), "Server Error Initializing")
					End If
				Else
					MessageBox.Show("Error returned: " & responsestring, "Error Initializing")
				End If
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Initializing")
			End Try
		end Using
	End Sub
	''' <summary>
	''' Once complete, stops both timers. On success the host form must be an UploadLists, because
	''' it is cast to that type to call checkOnlineStatus. On failure the buttons are re-enabled for
	''' another try.
	''' </summary>
	Sub Timer1Tick(sender As Object, e As EventArgs)
		if complete Then
			timer1.Enabled = false
			timer2.enabled = false
			label1.Visible = false
			if succ Then
				Dim c As UploadLists = FindForm()
				c.checkOnlineStatus
			Else
				button2.Enabled=true
				Button1.Enabled=true
			End If
		End If
	End Sub
	
	''' <summary>
	''' Toggles label1 on every tick to blink it while the worker runs; Timer1Tick hides it at the
	''' end.
	''' </summary>
	Sub Timer2Tick(sender As Object, e As EventArgs)
		if not complete Then
			if label1.Visible Then
				label1.Visible = false	
			Else
				label1.Visible = True
			End If		
		End If
	End Sub
End Class
