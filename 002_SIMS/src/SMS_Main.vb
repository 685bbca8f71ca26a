' Composes a text message and passes it to modal sending dialogs. A character count refreshes on
' load and on every edit, and two labels show only when SMSonline reports true. When the first
' radio button is checked, sending goes through a dropdown menu of recipient choices; otherwise
' SendTo opens directly with flags from the second and third radio buttons.
Public partial Class SMS_Main

	Private Fields(5) As String, oSMS As Boolean = False
	
	Public Sub New()
		InitializeComponent()
	End Sub
	
	Public Sub SMS_MainLoad(ByVal sender As Object, ByVal e As EventArgs)
		Me.BackColor = clor
		FormStyle(Me, "")
		' Runs both before the user types, so the count and the online labels are correct from the
		' start.
		CountXters() : CheckRoute()
		Fields(0) = ""
	End Sub
	
	Private Sub CheckRoute
		oSMS = SMSonline("")
		If oSMS = True Then
			Me.label1.Visible = True
			Me.label4.Visible = True
		Else
			Me.label1.Visible = False
			Me.label4.Visible = False
		End If
	End Sub
	
	Private Sub CountXters
		label3.Text = textBox1.Text.Length
	End Sub
	
	Public Sub TextBox1TextChanged(ByVal sender As Object, ByVal e As EventArgs)
		CountXters()
	End Sub
	
	Public Sub Button1Click(ByVal sender As Object, ByVal e As EventArgs)
		Me.Close()
	End Sub
	
	Public Sub Button2Click(ByVal sender As Object, ByVal e As EventArgs)
		If radioButton1.Checked Then
			' The y offset of the button's height plus one places the menu just below button2.
			Me.contextMenuStrip1.Show(Me.button2,0, Button2.Height + 1)
		Else
			With New SendTo
				.msg = textBox1.Text
				.results = radioButton2.Checked
				.sequenceresult = radioButton3.Checked
				' ShowDialog blocks until the dialog closes, so Dispose runs only afterwards.
				.ShowDialog
				.Dispose
			End With
		End If
	End Sub
	
	Public Sub RadioButton2CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
		CheckMode()
	End Sub
	
	Public Sub CheckMode
		' While radioButton2 is checked, groupBox1 is shown and groupBox2 locked; otherwise both
		' are reversed.
		If radioButton2.Checked Then
			groupBox1.Visible = True
			groupBox2.Enabled=False
		Else
			groupBox1.Visible = False
			groupBox2.Enabled=True
		End If
	End Sub
	
	Public Sub RadioButton1CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
		CheckMode()
	End Sub
	
	Public Sub ToPaarentsToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		With New SendTo
			.msg = textBox1.Text
			.results = radioButton2.Checked
			.sequenceresult = radioButton3.Checked
			.ShowDialog
			.Dispose
		End With
	End Sub
	
	Public Sub ToSpecificNumberToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
		With New SpecificNumber
			.msg = textBox1.Text
			.ShowDialog
			.Dispose
		End With
	End Sub

	Public Sub Button3Click(ByVal sender As Object, ByVal e As EventArgs)
		With New SMS_Port_Settings
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Public Sub ToTeachersToolStripMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        With New SendTo
            ' Unlike the other SendTo launches, this one sets parents to False.
            .parents = False
            .msg = textBox1.Text
            .results = radioButton2.Checked
            .sequenceresult = radioButton3.Checked
            .ShowDialog()
            .Dispose()
        End With
    End Sub
End Class
