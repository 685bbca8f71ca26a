Public Module Xinterface
    ' <summary>
    ' It Displys a Confirm Delete Message Which Is Translatable To French
    ' </summary>
    ' <param name="msg">The Message To Be Shown</param>
    ' <param name="title">The Title Of The Dialog Box</param>
    ' <param name="deltitle">The String To be Used INSTEAD Of The Word DELETE</param>
    ' <returns>Any Text Or Integer The You Assigned To TAG Property When Calling Function</returns>
    Function Xinput(Optional msg As String = "", Optional title As String = "", Optional deltitle As String = "") As String
        Dim f As New ConfirmDelete
        ' An empty msg keeps the label text the form already has.
        If msg <> "" Then f.label1.Text = msg
        If title <> "" Then
            f.Text = title
        Else
            ' Any lng value other than "en", including an empty one, gets the French text.
            If lng = "en" Then f.Text = "Confirm Delete" Else f.Text = "Confirmer L'Effacement"
        End If
        If deltitle <> "" Then
            f.Button1.Text = deltitle
        Else
            If lng = "en" Then f.Button1.Text = "Delete" Else f.Button1.Text = "Supprimer"
        End If
        f.ShowDialog()
        ' The answer is whatever ConfirmDelete stored in its Tag before closing, converted to
        ' String here.
        Dim r As Object = f.Tag
        f.Dispose()
        Return r
    End Function

    ''' <summary>
    ''' Displays A Message That Hides You (Msgbox) After A Certain Time....Not Using MsgBox Because it Stops Thread Execution
    ''' </summary>
    ''' <param name="msg">The Message To Display</param>
    ''' <param name="delay">The Time To RUN the Message In Seconds</param>
    ''' <param name="title">Optional Title To Be Used Instead Of Default ONE</param>
    ''' <returns>Always Returns 1...</returns>
    Function XMsgBox(ByVal msg As String, Optional ByVal delay As Integer = 0, Optional ByVal title As String = "") As Integer
        Dim f As New delaybox
        f.delay = delay
        f.msg.Text = msg
        If title <> "" Then f.Text = title
        ' ShowDialog is modal, so this call returns only once delaybox has closed.
        f.ShowDialog()
        f.Dispose()
        Return 1
    End Function

End Module
