''' <summary>
''' Options of the honour rolls: period (sequence, term, year), ranking level (class; class and
''' series; class, series and stream), one class or all, how many students, preview. Prints the roll
''' per class (classRoll) or per subject.
''' </summary>
Public Class honour_roll_select
    ''' <summary>
    ''' Set by the caller before the form is shown: True prints per class through class_honour_roll,
    ''' False prints per subject through PrintHonourRoll.
    ''' </summary>
    Public classRoll As Boolean = True

    Sub honour_roll_selectLoad(sender As Object, e As EventArgs)
        Me.BackColor = clor
        FormStyle(Me, "")
        Me.Text = IIf(classRoll, "Honours Roll per Class", "Honours Roll per Subject")
        ' The selected index goes to Terminal as it is: 0 is the current sequence, 1 the current
        ' term and 2 the whole year, so reordering these items changes what gets printed.
        comboBox1.Items.AddRange(New String() {Sequencename(CurrentSeq), Termname(CurrentTerm), IIf(lng = "en", "Annual", "Annuel")})
        comboBox1.SelectedIndex = 1
        comboBox2.Items.AddRange(New String() {"Class", "Class and series", "Class, series and stream"})
        ' Since rankMode is this index plus one, selecting "Class, series and stream" (index 2)
        ' gives rankMode 3.
        comboBox2.SelectedIndex = 2
        LoadCombo(comboBox3, "classes", "classname", "id", 0, "sections_id=" & sch, "level", IIf(lng = "en", "<< All Classes >>", "<< Toutes les classes >>"))
    End Sub

    Sub Button1Click(sender As Object, e As EventArgs)
        Dim dom As Integer = 0
        ' With nothing selected, dom stays 0, and Val also turns a non-numeric value into 0.
        If comboBox3.SelectedValue IsNot Nothing Then dom = CInt(Val(comboBox3.SelectedValue.ToString))
        Try
            If classRoll Then
                Using r As New class_honour_roll
                    r.Terminal = comboBox1.SelectedIndex : r.rankMode = comboBox2.SelectedIndex + 1
                    r.DomClass = dom : r.Limit = numericUpDown1.Value : r.preview = checkBox1.Checked
                    r.PrintReport()
                End Using
            Else
                Using r As New PrintHonourRoll
                    r.Terminal = comboBox1.SelectedIndex : r.rankMode = comboBox2.SelectedIndex + 1
                    r.DomClass = dom : r.Limit = numericUpDown1.Value : r.preview = checkBox1.Checked
                    r.PrintReport()
                End Using
            End If
        Catch ex As Exception
            ' Any exception from setting up or printing a report is shown here, and the form stays
            ' open so the user can try again.
            MessageBox.Show(ex.Message, "Honours roll")
        End Try
    End Sub

    Sub Button2Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
