Imports EPS = OfficeOpenXml

Partial Public Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    Public Sub DeleteClass(sender As Object, e As EventArgs)
        ' The ind guard only checks that a row was hit. The English branch then works on the
        ' Selected flags, not on ind.
        If ind <= -1 Then Exit Sub
        If DBmodule.lng = "en" Then
            If MsgBox("Are you sure you want to delete this Class(es)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim deleteitems As Boolean = False
                Dim passw As String = Xinterface.Xinput("Please enter Administrator password to complete Class delete", "Authenticate (add '/*' to remove subitems)", "Enter")
                If passw.EndsWith("/*") Then
                    deleteitems = True
                    passw = passw.Substring(0, passw.Length - 2)
                End If
                ' The password is checked against upassword of the staff row whose tnum is
                ' CurrUserNum. With ignoreCase False, the match must be exact, including case.
                Dim admpass As String = DBmodule.Dlookup("upassword", "staff", "tnum = '" & CurrUserNum & "'", False)
                If String.Compare(passw, admpass, False) <> 0 Then
                    MsgBox("Invalid password")
                    Exit Sub
                End If
                ' resi becomes True only after CommitTransaction returns. It chooses between the
                ' success and failure messages after the Using block.
                Dim resi As Boolean = False
                ' Every delete in this branch goes through lv's transaction. The existence checks
                ' (getdatatable, Dcount) are made through DBmodule instead.
                Using lv As New TalneVel
                    Try
                        Dim l, i As Integer
                        lv.InitializeTransaction()
                        ' Every selected item is processed in list order, and a single commit
                        ' follows the loop.
                        For l = 0 To listView3.Items.Count - 1
                            If listView3.Items(l).Selected Then
                                Dim it As ListViewItem = listView3.Items(l)
                                If deleteitems Then
                                    ' These are the students registered in this exact class,
                                    ' series and stream for the current academic year.
                                    Dim rows As DataTable = DBmodule.getdatatable("SELECT students_snum FROM registration WHERE acadyears_id=" & DBmodule.CurrentAcadYear & " AND class_series_streams_id=" & it.SubItems(6).Text & " AND class_series_classes_id=" & it.SubItems(4).Text & " AND class_series_series_id=" & it.SubItems(5).Text, "", True, 0)
                                    For i = 0 To rows.Rows.Count - 1
                                        ' The filter is only the year and the student number, so
                                        ' every result row of that student for the current year is
                                        ' removed, whatever subject it belongs to.
                                        lv.ExecuteTransaction("DELETE FROM results WHERE registration_acadyears_id = " & DBmodule.CurrentAcadYear & " AND registration_students_snum='" & rows.Rows(i)(0) & "'")
                                    Next
                                    lv.ExecuteTransaction("DELETE FROM registration WHERE acadyears_id=" & DBmodule.CurrentAcadYear & " AND class_series_streams_id=" & it.SubItems(6).Text & " AND class_series_classes_id=" & it.SubItems(4).Text & " AND class_series_series_id=" & it.SubItems(5).Text)
                                    ' subject_offers are keyed by class, series and year, not by
                                    ' stream, so they are removed only when this is the pair's
                                    ' single class_series row. For example, with streams A and B,
                                    ' the count is 2 and the offers stay for the other stream.
                                    If DBmodule.Dcount("class_series", "classes_id=" & it.SubItems(4).Text & " and series_id=" & it.SubItems(5).Text, "*", False, True) = 1 Then
                                        lv.ExecuteTransaction("DELETE FROM subject_offers WHERE ay_id= " & DBmodule.CurrentAcadYear & " AND classes_id=" & it.SubItems(4).Text & " AND series_id=" & it.SubItems(5).Text)
                                    End If
                                Else
                                    Dim r As Integer = 0
                                    ' r counts the subject offers for this class and series in the
                                    ' current year, joined with subjects and subject_status.
                                    r = DBmodule.Dcount(" subject_status INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & DBmodule.CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON subject_status.id = subject_offers.subject_status_id", " subject_offers.classes_id = " & it.SubItems(4).Text & " AND subject_offers.series_id = " & it.SubItems(5).Text & ";", "*", False, True)
                                    Dim reg As Boolean = False
                                    ' Subjects block deletion only when the class and series has
                                    ' exactly one stream row. With two or more, deleting one
                                    ' stream leaves the shared offers in use. With none, reg is
                                    ' set and execution continues.
                                    If r > 0 And DBmodule.Dcount("class_series", "classes_id=" & it.SubItems(4).Text & " AND series_id=" & it.SubItems(5).Text, "*", False, True) < 2 Then
                                        If DBmodule.Dcount("class_series", "classes_id=" & it.SubItems(4).Text & " and series_id=" & it.SubItems(5).Text, "*", False, True) = 1 Then
                                            MsgBox("Class cannot be deleted. It has " & r & " subjects assigned to it. " & _
                                               "Subjects must be removed from the class before deleting.", _
                                               MsgBoxStyle.Critical, "Disallowed operation")
                                            ' This refusal leaves before CommitTransaction, so no
                                            ' delete queued for earlier selected items is
                                            ' committed by this method. No failure message is
                                            ' shown either.
                                            Exit Sub
                                        Else
                                            reg = True
                                        End If
                                    End If
                                    ' Registrations are counted for this stream only in the
                                    ' current academic year. Registrations from other years do not
                                    ' block deletion.
                                    r = DBmodule.Dcount("registration", "acadyears_id=" & DBmodule.CurrentAcadYear & " AND class_series_streams_id=" & it.SubItems(6).Text & " AND class_series_classes_id=" & it.SubItems(4).Text & " AND class_series_series_id=" & it.SubItems(5).Text, "*", False, True)
                                    If r > 0 Then
                                        MsgBox("Class cannot be deleted. It has " & r & " students registered to it. " & _
                                               "Students must be unregistered from the class before deleting.", _
                                               MsgBoxStyle.Critical, "Disallowed operation")
                                        Exit Sub
                                    End If
                                End If
                                ' The class_series row has no year filter, so the stream is
                                ' removed for all years. Its class_teachers rows are removed only
                                ' for the current year.
                                lv.ExecuteTransaction("DELETE FROM class_series WHERE classes_id=" & it.SubItems(4).Text & " and series_id=" & it.SubItems(5).Text & " and streams_id=" & it.SubItems(6).Text)
                                lv.ExecuteTransaction("DELETE FROM class_teachers WHERE class_series_classes_id=" & it.SubItems(4).Text & " and class_series_series_id=" & it.SubItems(5).Text & " and class_series_streams_id=" & it.SubItems(6).Text & " AND acadyears_id=" & DBmodule.CurrentAcadYear)
                                it = Nothing
                            End If
                        Next
                        ' Either every selected stream is committed together, or the Catch rolls
                        ' back the whole batch.
                        lv.CommitTransaction()
                        resi = True
                    Catch ex As Exception
                        lv.RollbackTransaction()
                        MessageBox.Show(ex.Message, "Error deleting class(es)")
                    End Try
                End Using
                If resi Then
                    LoadClasses()
                    Xinterface.XMsgBox("Class deleted successfully!", 1, "")
                Else
                    MsgBox("Class could not be deleted!" & vbCrLf & _
                           "Class cannot be deleted if it contains subjects.", MsgBoxStyle.Critical)
                End If
            End If
        Else
            If MsgBox("Es tu sûr tu veus supprimer cette classe?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Only the exact text "OK" continues. Any other text, including "ok", cancels.
                If Xinterface.Xinput("Pour accomplir l'effacement de classe, dactylographier 'OK' dans la boîte ci-dessous et cliquer sur supprimer.", "", "") <> "OK" Then Exit Sub
                Dim admpassfr As String = DBmodule.Dlookup("upassword", "staff", "tnum = '" & CurrUserNum & "'", False)
                If String.Compare(Xinterface.Xinput("Veuillez entrer le mot de passe administrateur pour supprimer la classe", "Authentifier", "Entrer"), admpassfr, False) <> 0 Then
                    MsgBox("Mot de passe invalide")
                    Exit Sub
                End If
                ' Only the item at ind is deleted here, even when several rows are selected.
                Dim it As ListViewItem = listView3.Items(ind)

                Dim r As Integer = 0
                r = DBmodule.Dcount(" subject_status INNER JOIN (subjects INNER JOIN subject_offers ON ay_id= " & DBmodule.CurrentAcadYear & " AND subjects.id = subject_offers.subjects_id) ON subject_status.id = subject_offers.subject_status_id", " subject_offers.classes_id = " & it.SubItems(4).Text & " AND subject_offers.series_id = " & it.SubItems(5).Text & ";", "*", False, True)
                ' Here any offered subject blocks deletion, whatever the number of streams the
                ' class and series has.
                If r > 0 Then
                    MsgBox("Class cannot be deleted. It has " & r & " subjects assigned to it. " & _
                       "Subjects must be removed from the class before deleting.", _
                       MsgBoxStyle.Critical, "Disallowed operation")
                    Exit Sub
                End If

                r = DBmodule.Dcount("registration", "acadyears_id=" & DBmodule.CurrentAcadYear & " AND class_series_streams_id=" & it.SubItems(6).Text & " AND class_series_classes_id=" & it.SubItems(4).Text & " AND class_series_series_id=" & it.SubItems(5).Text, "*", False, True)
                If r > 0 Then
                    MsgBox("Class cannot be deleted. It has " & r & " students registered to it. " & _
                           "Students must be unregistered from the class before deleting.", _
                           MsgBoxStyle.Critical, "Disallowed operation")
                    Exit Sub
                Else
                    ' class_teachers rows are deleted only when RunQuery reports success for the
                    ' class_series delete. The two statements run separately, not as one
                    ' transaction.
                    If DBmodule.RunQuery("DELETE FROM class_series WHERE classes_id=" & it.SubItems(4).Text & " and series_id=" & it.SubItems(5).Text & " and streams_id=" & it.SubItems(6).Text, False, False) Then
                        DBmodule.RunQuery("DELETE FROM class_teachers WHERE class_series_classes_id=" & it.SubItems(4).Text & " and class_series_series_id=" & it.SubItems(5).Text & " and class_series_streams_id=" & it.SubItems(6).Text & " AND acadyears_id=" & DBmodule.CurrentAcadYear, False, False)
                        LoadClasses()
                        Xinterface.XMsgBox("Classe supprimée avec succès!", 1, "")
                    Else
                        MsgBox("La classe n'a pas pu être supprimée!" & vbCrLf & _
                               "La classe ne peut pas être supprimée si elle contient des Matières.", MsgBoxStyle.Critical)
                    End If
                End If
                it = Nothing
            End If
        End If
    End Sub
    Public Sub HideShowClassesToolStripMenuItemClick(sender As Object, e As EventArgs)
    End Sub
    Public Sub Button43Click(sender As Object, e As EventArgs)
        mf.MainMenu(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Both image lists are cleared and refilled in the same order, so the Add order fixes each
    ''' image's index in both: user.png 0, education.png 1, 240.png 2, and so on to bursar.png 9.
    ''' </summary>
    Private Sub SetTheme()
        Try
            imageList1.Images.Clear()
            imageList2.Images.Clear()
            imageList2.Images.Add(LoadImageCopy(imloc & "user.png"))
            imageList2.Images.Add(LoadImageCopy(imloc & "education.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "user.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "education.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "240.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "240.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "013.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "013.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "337.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "337.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "system folder.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "system folder.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "031.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "031.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "um.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "um.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "uf.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "uf.png"))

            imageList2.Images.Add(LoadImageCopy(imloc & "bursar.png"))
            imageList1.Images.Add(LoadImageCopy(imloc & "bursar.png"))

            ' Any exception while loading an image skips this line. The lists then keep only the
            ' images added before the failure, and no message is shown.
            listView3.BackColor = DBmodule.clor
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ComboBox5SelectionChangeCommitted(sender As Object, e As EventArgs)
        DBmodule.ChangeViews(sender, listView3)
    End Sub

    ''' <summary>
    ''' Copies class, series and stream from SubItems 4 to 6, and the name from the item text, into
    ''' the panel's cls, ser, strm and cname fields before loading subjects. Double-click and the
    ''' Open menu both come here.
    ''' </summary>
    Public Sub ListView3ItemActivate(sender As Object, e As EventArgs)
        If ind <= -1 Then Exit Sub
        cls = listView3.Items(ind).SubItems(4).Text
        ser = listView3.Items(ind).SubItems(5).Text
        strm = listView3.Items(ind).SubItems(6).Text
        cname = listView3.Items(ind).Text
        mf._subjectsControl.LoadSubjects(cls, ser, strm, cname)
    End Sub
    ''' <summary>
    ''' ind is reset to -1 and Open is disabled on every call. ind is set again only when some item
    ''' is selected and one lies under the pointer.
    ''' </summary>
    Public Sub ListView3MouseDown(sender As Object, e As MouseEventArgs)
        openToolStripMenuItem1.Enabled = False
        ind = -1
        If listView3.Items.Count <= 0 Then Exit Sub
        If listView3.FocusedItem Is Nothing Then Exit Sub
        If listView3.SelectedItems.Count <= 0 Then Exit Sub
        Try
            ' When ListView3SelectedIndexChanged calls this method, e is Nothing, so reading e.X
            ' throws. The Catch then sets ind to the only selected item, and with two or more
            ' selected, ind stays -1.
            Dim itm As ListViewItem = listView3.GetItemAt(e.X, e.Y)
            If itm IsNot Nothing Then
                ind = itm.Index
                ' Open is enabled only for a right click on an item. The SelectedIndexChanged path
                ' never enables it.
                If e.Button = Windows.Forms.MouseButtons.Right Then openToolStripMenuItem1.Enabled = True
            End If
        Catch ex As Exception
            If listView3.SelectedItems.Count = 1 Then ind = listView3.SelectedItems(0).Index
        End Try
    End Sub
    Public Sub OpenToolStripMenuItem1Click(sender As Object, e As EventArgs)
        ListView3ItemActivate(Nothing, Nothing)
    End Sub
    Public Sub AddClassToolStripMenuItemClick(sender As Object, e As EventArgs)
        LinkLabel4LinkClicked(Nothing, Nothing)
    End Sub
    Public Sub ViewEditSubjectListToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' Only the Admin, AAdmin and Power access levels open the dialog. Any other level disables
        ' this menu item instead, so later clicks do nothing.
        If DBmodule.AccessLevel = "Admin" Or DBmodule.AccessLevel = "AAdmin" Or DBmodule.AccessLevel = "Power" Then
            If ind <= -1 Then Exit Sub
            Dim dlg As New SubjectsOffered
            dlg.cls = listView3.Items(ind).SubItems(4).Text
            dlg.ser = listView3.Items(ind).SubItems(5).Text
            dlg.strm = listView3.Items(ind).SubItems(6).Text
            dlg.ShowDialog(Me)
            Dim ok As Boolean = dlg.OK 'you can use this variable to check if we succeeded loading something.
            'close dialog and free resources
            dlg.Dispose()
        Else
            viewEditSubjectListToolStripMenuItem.Enabled = False
        End If
    End Sub
    Public Sub ViewEditBroadsheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        If DBmodule.AccessLevel = "Admin" Or DBmodule.AccessLevel = "AAdmin" Or DBmodule.AccessLevel = "Power" Then
            If ind <= -1 Then Exit Sub
            Dim bsheet As New Broadsheet()
            ' Broadsheet receives the series column as spec, while the other dialogs on this panel
            ' use ser.
            bsheet.clsname = listView3.Items(ind).Text
            bsheet.cls = listView3.Items(ind).SubItems(4).Text
            bsheet.spec = listView3.Items(ind).SubItems(5).Text
            bsheet.strm = listView3.Items(ind).SubItems(6).Text
            bsheet.ShowDialog(Me)
            'close dialog and free resources
            bsheet.Dispose()
        Else
            viewEditBroadsheetToolStripMenuItem.Enabled = False
        End If
    End Sub
    Public Sub DeleteToolStripMenuItem1Click(sender As Object, e As EventArgs)
        DeleteClass(Nothing, Nothing)
    End Sub
    Public Sub ViewUnsubmittedMarksToolStripMenuItemClick(sender As Object, e As EventArgs)

    End Sub
    Public Sub SequenceToolStripMenuItem5Click(sender As Object, e As EventArgs)
        ' The same class-level picker leads to the sequence report here, with Terminal False, and
        ' to the term report in the next handler, with Terminal True.
        Dim selbox As New SelectClassLevel()
        selbox.ShowDialog(Me)
        If selbox.OK Then
            Dim d As New UnsubmittedMarks()
            d.Terminal = False
            d.FromClass = selbox.selected
            d.ShowDialog(Me)
            d.Dispose()
        End If
        selbox.Dispose()
    End Sub
    Public Sub TermToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim selbox As New SelectClassLevel()
        selbox.ShowDialog(Me)
        If selbox.OK Then
            Dim d As New UnsubmittedMarks()
            d.FromClass = selbox.selected
            d.Terminal = True
            d.ShowDialog(Me)
            d.Dispose()
        End If
        selbox.Dispose()
    End Sub
    Public Sub Sequence_Class_CouncilClick(sender As Object, e As EventArgs)

    End Sub
    Public Sub ClassCouncilToolStripMenuItemClick(sender As Object, e As EventArgs)

    End Sub
    Public Sub PrintClassListToolStripMenuItem1Click(sender As Object, e As EventArgs)
    End Sub
    Public Sub ClassCouncilDecisionForToolStripMenuItemClick(sender As Object, e As EventArgs)

    End Sub
    Public Sub ClassCouncilDecisionSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        Using ccd As New class_Council_sheet()
            ccd.preview = True
            ccd.PrintList()
        End Using
    End Sub
    Public Sub SubjectTeachersToolStripMenuItemClick(sender As Object, e As EventArgs)
        If ind <= -1 Then Exit Sub
        Dim d As New Set_Subject_Teacher()
        ' This is the only handler here that reads SubItems(7), passing it as schl alongside
        ' class, series and stream.
        d.schl = listView3.Items(ind).SubItems(7).Text
        d.cls = listView3.Items(ind).SubItems(4).Text
        d.ser = listView3.Items(ind).SubItems(5).Text
        d.strm = listView3.Items(ind).SubItems(6).Text
        d.ShowDialog(Me)
        d.Dispose()
    End Sub
    Public Sub PrintReportCard()
        If ind <= -1 Then Exit Sub
        ' The report-card student picker is constructed with True and given the selected row's
        ' class, series and stream.
        Dim d As New StudentSelect(True)
        d.BackColor = Me.BackColor
        d.cls = listView3.Items(ind).SubItems(4).Text
        d.ser = listView3.Items(ind).SubItems(5).Text
        d.strm = listView3.Items(ind).SubItems(6).Text
        d.ShowDialog(Me)
        d.Dispose()
    End Sub
    Public Sub PrintReportCardToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintReportCard()
    End Sub
    Public Sub ForToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintSubjects(False)
    End Sub
    Private Sub PrintSubjects(ByVal all As Boolean)
        ' The ind guard applies even when all is True, so printing subjects for all classes still
        ' needs a row to be selected.
        If ind <= -1 Then Exit Sub
        Dim lvi As ListViewItem = listView3.Items(ind)
        Try
            ' preview is set before PrintSubjects, and any exception from the printing class is
            ' reported in a message box.
            Using sbr As New Printting.CSubjects()
                sbr.all = all
                sbr.cls = lvi.SubItems(4).Text
                sbr.ser = lvi.SubItems(5).Text
                sbr.strm = lvi.SubItems(6).Text
                sbr.preview = True
                sbr.PrintSubjects()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        lvi = Nothing
    End Sub
    Public Sub ForAllClassesToolStripMenuItem1Click(sender As Object, e As EventArgs)
        PrintSubjects(True)
    End Sub
    Public Sub FormToolStripMenuItemClick(sender As Object, e As EventArgs)

    End Sub
    Public Sub SequenceToolStripMenuItem2Click(sender As Object, e As EventArgs)
        ' The sequence, terminal and annual items pass 1, 2 and 3. The first argument is False for
        ' this menu group and True for the one that follows.
        PrintStat(False, 1)
    End Sub
    Public Sub TerminalToolStripMenuItem2Click(sender As Object, e As EventArgs)
        PrintStat(False, 2)
    End Sub
    Public Sub AnnualToolStripMenuItem2Click(sender As Object, e As EventArgs)
        PrintStat(False, 3)
    End Sub
    Public Sub SequenceToolStripMenuItem3Click(sender As Object, e As EventArgs)
        PrintStat(True, 1)
    End Sub
    Public Sub TerminalToolStripMenuItem3Click(sender As Object, e As EventArgs)
        PrintStat(True, 2)
    End Sub
    Public Sub AnnualToolStripMenuItem3Click(sender As Object, e As EventArgs)
        PrintStat(True, 3)
    End Sub
    Public Sub SequenceToolStripMenuItem1Click(sender As Object, e As EventArgs)
        ' The three handlers in this group set All to True, and the StatType strings "Seq", "Term"
        ' and "Ann" choose the period.
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.All = True
            pstat.StatType = "Seq"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub TerminalToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.All = True
            pstat.StatType = "Term"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub AnnualToolStripMenuItemClick(sender As Object, e As EventArgs)
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.All = True
            pstat.StatType = "Ann"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub SequenceToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' This group leaves All at its default and otherwise matches the All = True group with the
        ' same StatType strings.
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.StatType = "Seq"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub TerminalToolStripMenuItemClick(sender As Object, e As EventArgs)
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.StatType = "Term"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub AnnualToolStripMenuItem1Click(sender As Object, e As EventArgs)
        Using pstat As New PrintStatistics()
            pstat.preview = True
            pstat.StatType = "Ann"
            pstat.PrintStat()
        End Using
    End Sub
    Public Sub SequenceMasterSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        ' The master sheets differ only in the first two flags: True, False for sequence, False,
        ' False for terminal and False, True for annual, always with 0 as the third argument.
        PrintMasterSheet(True, False, 0)
    End Sub
    Public Sub TerminalMasterSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintMasterSheet(False, False, 0)
    End Sub
    Public Sub ListView3SelectedIndexChanged(sender As Object, e As EventArgs)
        ' A selection change recomputes ind through the mouse-down logic. Because the arguments
        ' are Nothing, that logic takes its Catch path.
        ListView3MouseDown(Nothing, Nothing)
    End Sub
    Public Sub AnnualMasterSheetToolStripMenuItemClick(sender As Object, e As EventArgs)
        PrintMasterSheet(False, True, 0)
    End Sub
End Class
