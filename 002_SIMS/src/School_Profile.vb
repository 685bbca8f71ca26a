''' <summary>
''' Administration > School Profile: the columns of profile row 1 that ReadProfile reads, except the
''' school name (the licence registration writes it). Country, motto and ministry are typed in the
''' user's language; LangJoin keeps the other language's text. An image is written only when a file
''' has been chosen for it. The delegations, the P.O. box and the school kind are settings 64, 65,
''' 45 and 32, which ReadProfile and the letterheads (Header, Header2) read.
''' </summary>
Public Partial Class School_Profile
    Private pics As Byte()() = New Byte(3)() {}

    Public Sub New()
        InitializeComponent()
    End Sub

    Sub School_ProfileLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        textBox1.Text = _sc.Rows(1)(lng).ToString
        textBox2.Text = _sc.Rows(2)(lng).ToString
        textBox3.Text = _sc.Rows(3)(lng).ToString
        textBox4.Text = SchData(5)
        textBox5.Text = SchData(7)
        textBox6.Text = SchData(8)
        textBox7.Text = SchData(9)
        textBox8.Text = principal
        numericUpDown1.Value = Math.Min(MaxidleTime \ 1000, numericUpDown1.Maximum)
        checkBox1.Checked = AyLock
        checkBox2.Checked = ClientLock
        pictureBox1.Image = logo
        pictureBox2.Image = psign
        pictureBox3.Image = stamp
        pictureBox4.Image = nat_flag
        Dim own As Integer = If(lng = "en", 0, 1)
        Dim r As String() = RDelegation("").Split("‡"c), d As String() = DDelegation("").Split("‡"c)
        textBox9.Text = If(r.Length > 1, r(own), "")
        textBox10.Text = If(d.Length > 1, d(own), "")
        textBox11.Text = POBox("")
        checkBox3.Checked = sec_school
    End Sub

    ''' <summary>
    ''' A delegation is stored "English‡French"; the box holds the user's language and the other
    ''' language's text is kept, as LangJoin does. An empty box leaves its part empty: the
    ''' letterhead skips a line whose English part is empty.
    ''' </summary>
    Private Function DelegationJoin(old As String, txt As String) As String
        Dim p As String() = old.Split("‡"c)
        Dim other As String = If(p.Length > 1, p(If(lng = "en", 1, 0)), "")
        Return If(lng = "en", txt & "‡" & other, other & "‡" & txt)
    End Function

    ''' <summary>The buttons under the pictures: Tag is the picture's index (logo, signature, stamp, flag).</summary>
    Sub ChooseImageClick(sender As Object, e As EventArgs)
        Dim i As Integer = CInt(CType(sender, Button).Tag)
        Using d As New OpenFileDialog With {.Filter = "Images|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All files|*.*"}
            If d.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Dim b As Byte() = IO.File.ReadAllBytes(d.FileName)
                Using s As New IO.MemoryStream(b)
                    CType(Me.Controls("pictureBox" & (i + 1)), PictureBox).Image = New Bitmap(Bitmap.FromStream(s))
                End Using
                pics(i) = b
            Catch ex As Exception
                MsgBox("The file is not an image: " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End Using
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        For Each t As TextBox In {textBox1, textBox2, textBox3, textBox4, textBox8}
            If t.Text.Trim = "" Then
                MsgBox("Country, motto, ministry, town and principal are required.", MsgBoxStyle.Critical)
                t.Focus()
                Exit Sub
            End If
        Next
        If AcadRun("UPDATE profile SET country=@1, motto=@2, ministry=@3, town=@4, tel=@5, email=@6, grn=@7, principal=@8, logo=IFNULL(@9, logo), psign=IFNULL(@10, psign), stamp=IFNULL(@11, stamp), flag=IFNULL(@12, flag), maxidle_time=@13, acadyear_lock=@14, db_lock=@15 WHERE id=1",
                   LangJoin(1, textBox1.Text.Trim), LangJoin(2, textBox2.Text.Trim), LangJoin(3, textBox3.Text.Trim), textBox4.Text.Trim, textBox5.Text.Trim, textBox6.Text.Trim, textBox7.Text.Trim, textBox8.Text.Trim,
                   pics(0), pics(1), pics(2), pics(3), CInt(numericUpDown1.Value), checkBox1.Checked, checkBox2.Checked) Then
            RDelegation(DelegationJoin(RDelegation(""), textBox9.Text.Trim))
            DDelegation(DelegationJoin(DDelegation(""), textBox10.Text.Trim))
            ' The accessor takes "" as a read, so an empty box keeps the stored P.O. box.
            If textBox11.Text.Trim <> "" Then POBox(textBox11.Text.Trim)
            Secondary_School(checkBox3.Checked.ToString)
            ReadProfile()
            Me.Close()
        End If
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
