Partial Public Class About
    ''' <summary>
    ''' OK is set True only after Slx accepts a license, just before the form closes, so the caller
    ''' can read it once the dialog returns.
    ''' </summary>
    Public OK As Boolean = False
    ''' <summary>
    ''' Holds the license path given to the constructor; an empty string means no license is applied
    ''' on load.
    ''' </summary>
    Dim file As String
    Public Sub AboutLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        label5.Text = "Student Information Management System (SIMS)" & Chr(13) & Chr(10) & "Version " & Version
        If DynamicExams Then
            label5.Text &= " FLEX"
        End If
        Try
            If lng = "en" Then
                label2.Text = Schoolnames(0)
            Else
                label2.Text = Schoolnames(1)
            End If

            ' A Lim of 0 picks the registered or trial labels from the trial flag; any other Lim
            ' leaves label3 as designed and only shows the Register link.
            If Lim = 0 And trial = False Then
                label3.Text = "Registered"
                linkLabel1.Text = "Update License Registration"
            ElseIf Lim = 0 And trial = True Then
                label3.Text = "Trial"
                linkLabel1.Text = "Register"
            Else
                linkLabel1.Text = "Register"
                linkLabel1.Visible = True
            End If
            label8.Text = lstate
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Runs after the labels are filled, so a license supplied at construction is applied at
        ' once and may close the form on success.
        If file <> "" Then
            OpenLic(file)
        End If
    End Sub
    Sub OpenLic(fl As String)
        Dim ls As String()
        Dim user As String = ""
        Dim schoolname As String = ""
        Dim conok As Boolean = False
        Try
            ' A false result or an exception both stop before the file is read; an exception also
            ' hides the license labels and shows the error in red in label2.
            conok = TestConn.TestConnect()
        Catch ex As Exception
            label1.Visible = False
            label3.Visible = False
            label7.Visible = False
            linkLabel1.Visible = False
            label2.Text = "Error occured trying to contact the database Server. " & ex.Message
            label2.ForeColor = Color.Red
        End Try
        If conok = False Then
            Exit Sub
        End If
        licdb = fl
        Dim log As String = My.Computer.FileSystem.ReadAllText(licdb)
        ' Text of 10 characters or fewer counts as empty: user and schoolname stay blank, so the
        ' invalid-license message follows.
        If log.Length > 10 Then
            Dim ss As String = LicDecrypt(log)
            ' The decrypted text is split on carriage returns only, with line one as the user and
            ' line two as the school name; a missing line raises an index exception that is
            ' swallowed, leaving that field empty.
            ls = ss.Split(Chr(13))
            Try
                user = ls(0)
                schoolname = ls(1)
            Catch ex As Exception

            End Try
        End If
        If user = "" Or schoolname = "" Then
            MsgBox("Invalid or empty license")
            Exit Sub
        End If
        If Slx(user, schoolname) Then
            MsgBox("Thank you for chosing MelreTra SIMS")
            OK = True

            Me.Close()


        Else
            MsgBox("An Error occurered during product activation. Check database connection settings.")
        End If
    End Sub
    Sub LinkLabel1LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim user As String = ""
        Dim schoolname As String = ""
        Dim ls As String()
        Dim find As New OpenFileDialog
        find.Filter = "License Files (*.lic, *.licx)|*lic;*.licx|All Files|*.*"
        find.FilterIndex = 1
        If find.ShowDialog = Windows.Forms.DialogResult.OK Then
            licdb = find.FileName
            Dim log As String = My.Computer.FileSystem.ReadAllText(licdb)
            If log.Length > 10 Then
                Dim ss As String = LicDecrypt(log)
                ls = ss.Split(Chr(13))
                Try
                    ' Unlike OpenLic, this path trims both fields, so CR LF text leaves no line
                    ' feed at the start of the school name.
                    user = ls(0).Trim
                    schoolname = ls(1).Trim
                Catch ex As Exception

                End Try
            End If
            If user = "" Or schoolname = "" Then
                MsgBox("Invalid or empty license")
                Exit Sub
            End If
            If Slx(user, schoolname) Then
                MsgBox("Thank you for chosing MelreTra SIMS")
                OK = True

                Me.Close()


            Else
                MsgBox("An Error occurered during product activation.")
            End If

        End If
    End Sub

    Public Function LicDecrypt(ByVal cipherText As String) As String
        Dim AppKey As String
        Dim k As String = "<LICENSE_KEY>"
        AppKey = k
        Dim desCrypt As Simple3Des
        desCrypt = New Simple3Des(AppKey)
        Dim PlainText As String
        PlainText = ""
        Try

            ' On failure the error is shown and an empty string is returned, which both callers
            ' then reject as an invalid license.
            PlainText = desCrypt.DecryptData(cipherText)

        Catch ex As Exception
            ' Text that is no licence: .NET throws CryptographicException, Mono an ArgumentException.
            MessageBox.Show(ex.Message & Chr(13) & Chr(10) & "License Error")
        End Try
        Return PlainText
    End Function
    Sub RichTextBox1TextChanged(sender As Object, e As EventArgs)

    End Sub

    Sub Button1Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

    Sub Label1Click(sender As Object, e As EventArgs)

    End Sub

    Public Sub New(Optional ByVal f As String = "")
        InitializeComponent()
        ' Only stores the path; AboutLoad opens it once the form loads.
        file = f
    End Sub

    Sub Label5Click(sender As Object, e As EventArgs)

    End Sub

    Public Sub Button2Click(sender As Object, e As EventArgs)

        ' A match with the fixed service password opens About2 without the otp flag; the
        ' time-window test below still runs afterwards for the same input.
        Dim OTP As String = InputX(Me, "Enter the Service Password II or OTP from Developer", True)
        If OTP = "<SERVICE_PASSWORD>" Then
            Dim c As New About2
            c.ShowDialog(Me)
            c.Dispose()
        End If
        ' The window runs from five minutes before to five minutes after now; the fixed
        ' yyyyMMddHHmm format gives equal-length digit strings, so the string comparisons below
        ' follow time order.
        Dim sdate As String = Format(Date.Now.AddMinutes(-5), "yyyyMMddHHmm")
        Dim edate As String = Format(Date.Now.AddMinutes(5), "yyyyMMddHHmm")
        ' OTPcipher is called with False and its result must fall inside the window, inclusive at
        ' both ends, for About2 to open with otp set.
        If sdate <= OTPcipher(OTP, False) And edate >= OTPcipher(OTP, False) Then
            Dim c As New About2
            c.otp = True
            c.ShowDialog(Me)
            c.Dispose()
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As System.Windows.Forms.Keys) As Boolean
        Dim com As String = keyData.ToString
        ' Keys.ToString on the combined flags gives this exact text for Ctrl+Shift+R, which
        ' reveals the hidden button2; every key is still passed to the base handler.
        If com = "R, Shift, Control" Then
            button2.Visible = True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
