''' <summary>
''' SIMS Online: activates the school online (the OnlineRegistration control it hosts), then
''' uploads the lists, downloads marks, resends all marks, asks the portal to send all marks again,
''' backs the database up online and shows the state of the online sync of this database.
''' </summary>
Public Partial Class UploadLists

    Sub New()
        InitializeComponent()
    End Sub

    Sub UploadListsLoad(sender As Object, e As EventArgs)
        BackColor = clor
        FormStyle(Me, "")
        ' The status check runs on each load, so a database activated earlier shows the online
        ' actions straight away.
        checkOnlineStatus()
    End Sub

    ''' <summary>Shows activation or the online actions, and starts the sync of a database just activated.</summary>
    Public Sub checkOnlineStatus()
        ' The sync is started before the code is read, each time this runs, including right after
        ' an activation.
        StartOnlineSync()
        ' The school counts as active only when OnlineCode is longer than three characters.
        Dim active As Boolean = OnlineCode.Length > 3
        ' The registration control and the online actions are shown in turn, never together.
        onlineRegistration1.Visible = Not active
        panel1.Visible = active
        button9.Visible = active
        If active Then
            label1.Text = "Online access active - school code " & OnlineCode
        Else
            label1.Text = "Online access is not activated"
        End If
    End Sub

    ''' <summary>
    ''' Returns the sync engine for db from GlobalOnline. When there is none it shows a message and
    ''' returns Nothing, which every caller checks.
    ''' </summary>
    Private Function Engine() As OnlineClass
        If GlobalOnline IsNot Nothing AndAlso GlobalOnline.ContainsKey(db) Then Return GlobalOnline(db)
        MsgBox("The online sync of this database is not running")
        Return Nothing
    End Function

    ''' <summary>
    ''' The mode text ("", "staff", "fees", "profile") is passed to ClassListProgress. The dialog is
    ''' disposed once it closes.
    ''' </summary>
    Private Sub UploadList(ByVal mode As String)
        Using p As New ClassListProgress
            p.BackColor = BackColor
            p.listMode = mode
            p.ShowDialog(Me)
        End Using
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        UploadList("")
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        UploadList("staff")
    End Sub

    Sub Button3Click(sender As Object, e As EventArgs)
        UploadList("fees")
    End Sub

    Sub Button4Click(sender As Object, e As EventArgs)
        UploadList("profile")
    End Sub

    Sub Button5Click(sender As Object, e As EventArgs)
        Using d As New marks_downloader
            d.ShowDialog(Me)
        End Using
    End Sub

    Sub Button6Click(sender As Object, e As EventArgs)
        Dim en As OnlineClass = Engine()
        If en IsNot Nothing Then en.RunMarksUpload()
    End Sub

    Sub Button7Click(sender As Object, e As EventArgs)
        Dim en As OnlineClass = Engine()
        If en IsNot Nothing Then en.UnmarkMarks()
    End Sub

    Sub Button8Click(sender As Object, e As EventArgs)
        Dim en As OnlineClass = Engine()
        If en Is Nothing Then Exit Sub
        ' This flag stops a second backup upload from being started from here while one is
        ' running.
        If en.myOnlineDBUploading Then
            MsgBox("The database backup is already being uploaded")
        Else
            ' The backup runs on a background thread, so the form stays responsive and the thread
            ' does not keep the process alive on exit.
            Dim t As New Threading.Thread(Sub() en.BackupAndUpload2(True))
            t.IsBackground = True
            t.Start()
        End If
    End Sub

    Sub Button9Click(sender As Object, e As EventArgs)
        Close()
    End Sub

    ''' <summary>The state the sync engine of this database keeps, and its status texts.</summary>
    Sub Timer1Tick(sender As Object, e As EventArgs)
        ' The timer does nothing while the online actions are hidden or no engine runs for db.
        If Not panel1.Visible OrElse GlobalOnline Is Nothing OrElse Not GlobalOnline.ContainsKey(db) Then Exit Sub
        Dim en As OnlineClass = GlobalOnline(db)
        Dim sb As New Text.StringBuilder
        If en.myWebConnected Then
            sb.AppendLine("Connected: " & Replace(en.myOnlinename, vbCrLf, " - "))
        Else
            sb.AppendLine("Not connected")
        End If
        ' The expiry date is shown only when it has been set above Date.MinValue.
        If en.myOnlineExpireDate > Date.MinValue Then sb.AppendLine("Access expires on " & en.myOnlineExpireDate.ToString("yyyy-MM-dd"))
        ' Three exam slots are read, and slots with no exam name are skipped.
        For i = 0 To 2
            If en.myonlineExam(i) <> "" Then sb.AppendLine("Exam " & en.myonlineExam(i) & ": " & en.myonline(i) & " marks online, " & en.myreceived(i) & " received, " & en.mytotal(i) & " expected")
        Next
        If en.myOnlineDBUploading AndAlso en.myOnlineDBsize > 0 Then sb.AppendLine("Backup upload: part " & en.myOnlineDBuploaded & " of " & en.myOnlineDBsize)
        Dim texts As ArrayList
        ' The status values are copied under OnlineStatus.SyncRoot, so the loop below reads a
        ' snapshot rather than the shared collection.
        SyncLock OnlineStatus.SyncRoot
            texts = New ArrayList(OnlineStatus.Values)
        End SyncLock
        For Each v In texts
            If v IsNot Nothing AndAlso v.ToString <> "" Then sb.AppendLine(v.ToString)
        Next
        ' The box is rewritten only when the text has changed, not on every tick.
        If richTextBox1.Text <> sb.ToString Then richTextBox1.Text = sb.ToString
    End Sub
End Class
