' Fills a grouped list view with the classes the current user may see, labels the class menus in
' English or French, and opens the add/edit class dialog. LoadClasses does the main work: it
' resets the menus, counts hidden classes, builds an enrolment lookup, then reads the class rows
' and turns each one into a list item. The user's access level picks the class query, the way
' items are grouped and how many sub-items each row carries. EditClass reads those sub-items back
' by fixed position, so it depends on the column order LoadClasses writes. Both dialog handlers
' call LoadClasses again after a confirmed change so the list shows the new data.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Text
Imports MySql.Data.MySqlClient
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Win32

Partial Public Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    Public imloc As String = ""
    Dim cls As Integer = 0, ser As Integer = 0, strm As Integer = 0
    Dim cname As String = ""
    ''' <summary>
    ''' Index of the list item that EditClass acts on; -1 means no item, and EditClass then does
    ''' nothing.
    ''' </summary>
    Dim ind As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' For every master-sheet submenu that has a Tag, adds two child items ("For Selected Class"
    ''' and "For All Classes"). Each child copies the parent's Tag, so the shared batch-print
    ''' handlers can tell which sheet type was clicked. New children are added on every call.
    ''' </summary>
    Sub AcadClassesPanelLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each ttt As ToolStripMenuItem In printMasterSheetToolStripMenuItem.DropDownItems
            If ttt.Tag IsNot Nothing Then
                Dim ser4 As ToolStripItem = ttt.DropDownItems.Add("For Selected Class")
                ser4.Tag = ttt.Tag
                AddHandler ser4.Click, AddressOf BatchPrintClickSelected

                Dim ser5 As ToolStripItem = ttt.DropDownItems.Add("For All Classes")
                ser5.Tag = ttt.Tag
                AddHandler ser5.Click, AddressOf BatchPrintClickAll
            End If
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the class list from scratch: the view is cleared, actions are disabled and
    ''' admin-only menu items are hidden first, then re-enabled only if at least one class row is
    ''' read.
    ''' </summary>
    Sub LoadClasses()
        mf = Me.FindForm

        SetTheme()
        CreateView(comboBox5)

        Dim bool As Boolean

        Dim ostartindex As Integer = 2

        ' Clearing the view also removes its groups, so groups from an earlier load do not pile
        ' up.
        listView3.Clear()

        linkLabel4.Enabled = False
        printResultSummaryToolStripMenuItem.Enabled = False
        printReportCardToolStripMenuItem.Enabled = False
        deleteToolStripMenuItem1.Enabled = False
        editToolStripMenuItem1.Enabled = False
        openToolStripMenuItem1.Enabled = False

        formToolStripMenuItem.Visible = False
        broadSheetToolStripMenuItem.Visible = False
        printClassListToolStripMenuItem1.Visible = False
        viewUnsubmittedMarksToolStripMenuItem.Visible = False
        Class_Council_toolStripMenuItem.Visible = False

        ' Any language value other than "en" gets the French captions.
        If lng = "en" Then
            openToolStripMenuItem1.Text = "Open"
            editToolStripMenuItem1.Text = "Edit"
            addClassToolStripMenuItem.Text = "Add Class"
            Class_Council_toolStripMenuItem.Text = "Terminal Class Council"

            printReportCardToolStripMenuItem.Text = "Print Report Card"
            printSubjectListToolStripMenuItem.Text = "Print Subject List"

            forToolStripMenuItem.Text = "For Form"
            forAllClassesToolStripMenuItem1.Text = "For All Classes"
            printResultSummaryToolStripMenuItem.Text = "Print Result Statistics"
            formToolStripMenuItem.Text = "Form Form"
            forAllClassesToolStripMenuItem.Text = "For All Classes"
            deleteToolStripMenuItem1.Text = "Delete"
            printMasterSheetToolStripMenuItem.Text = "Print Master Sheet"
            sequenceMasterSheetToolStripMenuItem.Text = "Sequence Master Sheet"
            terminalMasterSheetToolStripMenuItem.Text = "Terminal Master Sheet"
            broadSheetToolStripMenuItem.Text = "Print Broadsheet"
            printClassListToolStripMenuItem1.Text = "Print Class List"
            forSelectedClassToolStripMenuItem1.Text = "For selected class(es)"
            forAllClassInCurrentSectionToolStripMenuItem.Text = "For All classes in current section"
            forAllClassesInWholeSchoolToolStripMenuItem.Text = "For All classes in whole school"
            subjectTeachersToolStripMenuItem.Text = "Subject teachers"
            viewEditSubjectListToolStripMenuItem.Text = "View/Edit Subject List"
            viewEditBroadsheetToolStripMenuItem.Text = "View/Edit Broadsheet"
            Class_Council_toolStripMenuItem.Text = "Class Council"

            terminalClassCouncilForSelectecClassToolStripMenuItem.Text = "Terminal Class Council Decision for Selected Class"
            terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Text = "Terminal Class Council Decision Sheet for the whole School"

            label67.Text = "The School Section Currently logged into does not have classes accessible by your account."
            linkLabel4.Text = "Add Class"
            label24.Text = "Views"
        Else
            openToolStripMenuItem1.Text = "Ouvrir"
            editToolStripMenuItem1.Text = "Editer"
            addClassToolStripMenuItem.Text = "Ajouter une Classe"
            Class_Council_toolStripMenuItem.Text = "Conseil de Classe"

            printReportCardToolStripMenuItem.Text = "Imprimer Bulletin de Notes"
            printSubjectListToolStripMenuItem.Text = "Imprimer la liste des Matières"

            forToolStripMenuItem.Text = "Pour la Classe de"
            forAllClassesToolStripMenuItem1.Text = "Pour toutes les classes"
            printResultSummaryToolStripMenuItem.Text = "Imprimer les statistiques"
            formToolStripMenuItem.Text = "Pour la Classe de"
            forAllClassesToolStripMenuItem.Text = "Pour toutes les classes"
            deleteToolStripMenuItem1.Text = "Supprimer"
            printMasterSheetToolStripMenuItem.Text = "Imprimer Cahier de Notes"
            sequenceMasterSheetToolStripMenuItem.Text = "Cahier de Notes Séquentiel"
            terminalMasterSheetToolStripMenuItem.Text = "Cahier de Notes Trimestriel"
            broadSheetToolStripMenuItem.Text = "Imprimer journal de grand format"
            printClassListToolStripMenuItem1.Text = "Imprimer la liste de la classe"
            forSelectedClassToolStripMenuItem1.Text = "Pour les classes sélectionnées"
            forAllClassInCurrentSectionToolStripMenuItem.Text = "Pour toutes les classes de la section actuelle"
            forAllClassesInWholeSchoolToolStripMenuItem.Text = "Pour toutes les classes de toute l'école"
            subjectTeachersToolStripMenuItem.Text = "Enseignants de la matière"
            viewEditSubjectListToolStripMenuItem.Text = "Afficher/modifier la liste des matières"
            viewEditBroadsheetToolStripMenuItem.Text = "Afficher/modifier un journal"

            terminalClassCouncilForSelectecClassToolStripMenuItem.Text = "Décision du Conseil de classe trimestriel pour la classe sélectionnée"
            terminalClassCouncilSheetForWholeSchoolToolStripMenuItem.Text = "Feuille de décision du conseil de classe trimestriel pour l'ensemble de l'école"

            label67.Text = "La section École actuellement connectée ne contient pas de classes accessibles par votre compte."
            linkLabel4.Text = "Ajouter une Classe"
            label24.Text = "Affichages"
        End If

        ' Counts classes in the current section marked not visible. The result is shown only as an
        ' English label; zero clears it.
        Dim dtb6 As DataTable = getdatatable($"SELECT COUNT(*) as n FROM class_series INNER JOIN classes ON (classes_id=id) WHERE sections_id = {sch} AND visible = false", "", True, 0)

        Dim hidden As Integer = 0
        If dtb6.Rows.Count > 0 Then
            hidden = dtb6.Rows(0)(0)
            If hidden = 0 Then
                label1.Text = ""
            ElseIf hidden = 1 Then
                label1.Text = "1 class hidden"
            ElseIf hidden > 1 Then
                label1.Text = hidden & " classes hidden"
            End If
        End If
        Dim dtb As New DataTable
        ' Enrolment per class/series/stream for the current academic year, excluding students
        ' flagged deleted. The inner join to students and the year filter drop classes with no
        ' registrations, so a class missing from the result has an enrolment of zero.
        LoadDatatable2(dtb, "SELECT COUNT(*) as n, class_series_classes_id as cls, class_series_series_id as ser, class_series_streams_id as strm FROM class_series LEFT JOIN registration ON (class_series_classes_id=classes_id AND class_series_series_id=series_id AND class_series_streams_id=streams_id) INNER JOIN students ON (snum=students_snum) WHERE del=false AND acadyears_id = " + CurrentAcadYear.ToString + " GROUP BY cls, ser, strm")

        Dim dtrr As DataRow
        ' Keyed as "classes_id-series_id-streams_id", for example "4-2-1". GROUP BY makes each key
        ' unique, so Add does not meet duplicates.
        Dim ht As New Hashtable
        For i As Integer = 0 To dtb.Rows.Count - 1
            dtrr = dtb.Rows(i)
            Dim key As String = dtrr("cls").ToString + "-" + dtrr("ser").ToString + "-" + dtrr("strm").ToString
            ht.Add(key, dtrr("n"))
        Next

        ' True when the admin-level query is used. That query returns class_master and maximum,
        ' which are then added as sub-items 8 and 9, and it groups items by class id instead of by
        ' level.
        bool = False

        Using lnb2 As New TalneVel
            Try

                ' Admin, Power and AAdmin users see every visible class of the section. All other
                ' users see only classes they teach or are class master of in the current year.
                If AccessLevel = "Admin" Or AccessLevel = "Power" Or AccessLevel = "AAdmin" Then
                    bool = True
                    Dim exlevel As String = ""
                    Dim mx As Integer = MaxGeneralLevel("")
                    ' When MaxGeneralLevel returns a positive value, classes from any section at
                    ' or below that level are also listed. For example, mx = 2 adds all level 1
                    ' and 2 classes.
                    If mx > 0 Then
                        exlevel = " OR level <= " + mx.ToString
                    End If
                    lnb2.SQL = "SELECT classname, series_name, name, classes_id, series_id, streams_id, classes.sections_id as sch_id, class_master, maximum, level FROM series INNER JOIN (streams INNER JOIN (classes INNER JOIN class_series ON classes.id = class_series.classes_id) ON streams.id = class_series.streams_id) ON series.id = class_series.series_id WHERE visible = true AND (classes.sections_id=" + sch.ToString + exlevel + ") ORDER BY cycle, level, classname, series_name, name;"
                Else
                    ' Single quotes in the user number are doubled so the value stays inside the
                    ' SQL string literal.
                    lnb2.SQL = "SELECT distinct classes.id, series.id, streams.id, classname, series_name, name, classes.id as classes_id, series.id as series_id, streams.id as streams_id, classes.sections_id as sch_id, class_master, maximum, level FROM classes INNER JOIN (series INNER JOIN (streams INNER JOIN (class_series INNER JOIN class_teachers ON (class_series.classes_id = class_teachers.class_series_classes_id) AND (class_series.streams_id = class_teachers.class_series_streams_id) AND (class_series.series_id = class_teachers.class_series_series_id)) ON streams.id = class_series.streams_id) ON series.id = class_series.series_id) ON classes.id = class_series.classes_id WHERE visible = true AND (staff_tnum = '" + Replace(CurrUserNum, "'", "''") + "' OR class_master = '" + Replace(CurrUserNum, "'", "''") + "') and acadyears_id=" + CurrentAcadYear.ToString + " ORDER BY cycle, level, classname, series_name, name;"
                End If
                lnb2.InitializeCommand()
                lnb2.OpenConnection()
                lnb2.DataReader = lnb2.Command.ExecuteReader


                ' The placeholder name "g1" is compared with the first row's key, so a group is
                ' normally created for the first row.
                Dim lvg3 As New ListViewGroup
                Dim lvi3 As New ListViewItem
                lvg3.Name = "g1"

                If lnb2.DataReader.HasRows Then
                    panel24.Visible = False

                    Dim cnt9 As Long = 0

                    While lnb2.DataReader.Read
                        ' A new group starts whenever the key differs from the previous row's key.
                        ' Rows that share a key end up in one group only if the ORDER BY places
                        ' them next to each other; otherwise a second group with the same name is
                        ' added.
                        If bool Then
                            If lvg3.Name <> lnb2.DataReader.Item("classes_id").ToString Then
                                lvg3 = New ListViewGroup
                                lvg3.Name = lnb2.DataReader.Item("classes_id").ToString
                                lvg3.Header = lnb2.DataReader.Item("classname").ToString
                                listView3.Groups.Add(lvg3)
                            End If
                        Else
                            ' For non-admin users, classes are grouped by level, and the group
                            ' header shows the class name of the first row of that level.
                            If lvg3.Name <> lnb2.DataReader.Item("level").ToString Then
                                lvg3 = New ListViewGroup
                                lvg3.Name = lnb2.DataReader.Item("level").ToString
                                lvg3.Header = lnb2.DataReader.Item("classname").ToString
                                listView3.Groups.Add(lvg3)
                            End If
                        End If

                        ' Items are named "lvi0", "lvi1", … in reading order.
                        lvi3 = New ListViewItem()
                        lvi3.Name = "lvi" & cnt9.ToString

                        lvi3.ImageIndex = ostartindex
                        ' Sub-item positions are fixed: 1 classname, 2 series_name, 3 stream name,
                        ' 4 classes_id, 5 series_id, 6 streams_id, 7 sch_id, and for admin rows
                        ' also 8 class_master and 9 maximum. EditClass reads these indexes back.
                        lvi3.SubItems.Add(lnb2.DataReader.Item("classname").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("series_name").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("name").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("classes_id").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("series_id").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("streams_id").ToString)
                        lvi3.SubItems.Add(lnb2.DataReader.Item("sch_id").ToString)
                        If bool Then
                            lvi3.SubItems.Add(lnb2.DataReader.Item("class_master").ToString)
                            lvi3.SubItems.Add(lnb2.DataReader.Item("maximum").ToString)
                        End If

                        ' In tech mode the classname assignment is replaced at once by series and
                        ' level. For example, series "A", level 3 and stream "B" give "A - 3 B".
                        If tech Then
                            lvi3.Text = lnb2.DataReader.Item("classname").ToString
                            lvi3.Text = IIf(lnb2.DataReader.Item("series_name") = "-", "", lnb2.DataReader.Item("series_name") & " - ") & lnb2.DataReader.Item("level")
                            lvi3.Text &= IIf(lnb2.DataReader.Item("name") = "-", "", " " & lnb2.DataReader.Item("name"))
                        Else
                            ' A value of "-" means no series or stream and is left out. For
                            ' example, "Form 1", "-", "A" gives "Form 1 A".
                            lvi3.Text = lnb2.DataReader.Item("classname").ToString
                            lvi3.Text &= IIf(lnb2.DataReader.Item("series_name") = "-", "", " " & lnb2.DataReader.Item("series_name"))
                            lvi3.Text &= IIf(lnb2.DataReader.Item("name") = "-", "", " " & lnb2.DataReader.Item("name"))
                        End If
                        ' The tag holds only the class id, so items for different series or
                        ' streams of one class share the same tag.
                        lvi3.Tag = lnb2.DataReader.Item("classes_id").ToString

                        ' Failures while building the tooltip are ignored, and the item is still
                        ' added without it.
                        Try
                            Dim ser As String = lnb2.DataReader.Item("classes_id").ToString + "-" + lnb2.DataReader.Item("series_id").ToString + "-" + lnb2.DataReader.Item("streams_id").ToString
                            If ht.ContainsKey(ser) Then
                                ' Enrolment comes from the lookup built above, using the same key
                                ' format.
                                lvi3.ToolTipText = "Class name: " + lvi3.Text + vbNewLine + "Enrolement: " & ht(ser)
                            Else
                                lvi3.ToolTipText = "Class name: " + lvi3.Text + vbNewLine + "Enrolement: " + CStr(0)
                                Dim sb As New StringBuilder
                                sb.AppendLine(ser)
                                For Each ks As String In ht.Keys
                                    sb.AppendLine(ks + " = " & ht(ks))
                                Next
                            End If
                        Catch ex As Exception

                        End Try


                        lvi3.Group = lvg3
                        listView3.Items.Add(lvi3)

                        openToolStripMenuItem1.Enabled = True

                        ' These actions are enabled again for each row read, so they end up
                        ' enabled whenever an admin-level user has at least one visible class.
                        If AccessLevel = "Admin" Or AccessLevel = "AAdmin" Or AccessLevel = "Power" Then
                            printResultSummaryToolStripMenuItem.Enabled = True
                            printReportCardToolStripMenuItem.Enabled = True
                            deleteToolStripMenuItem1.Enabled = True
                            editToolStripMenuItem1.Enabled = True
                            addClassToolStripMenuItem.Enabled = True


                            printResultSummaryToolStripMenuItem.Visible = True
                            printSubjectListToolStripMenuItem.Visible = True
                            broadSheetToolStripMenuItem.Visible = True
                            printClassListToolStripMenuItem1.Visible = True
                            viewUnsubmittedMarksToolStripMenuItem.Visible = True
                            Class_Council_toolStripMenuItem.Visible = True
                        End If
                        cnt9 += 1
                    End While
                Else
                    ' With no rows, panel24 shows the "no classes accessible" message. Only
                    ' admin-level users get the Add Class link enabled.
                    panel24.Visible = True

                    If AccessLevel = "Admin" Or AccessLevel = "AAdmin" Or AccessLevel = "Power" Then
                        linkLabel4.Enabled = True
                    End If
                    printResultSummaryToolStripMenuItem.Enabled = False
                    printReportCardToolStripMenuItem.Enabled = False
                    deleteToolStripMenuItem1.Enabled = False
                    editToolStripMenuItem1.Enabled = False
                    openToolStripMenuItem1.Enabled = False
                    addClassToolStripMenuItem.Enabled = False

                    printResultSummaryToolStripMenuItem.Visible = False
                    printSubjectListToolStripMenuItem.Visible = False
                    broadSheetToolStripMenuItem.Visible = False
                    printClassListToolStripMenuItem1.Visible = False
                End If
                lnb2.DataReader.Close()
                lnb2.CloseConnection()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Load Classes")
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Opens the add-class dialog modally. The list is reloaded only if the dialog reports OK, and
    ''' the form is disposed either way.
    ''' </summary>
    Sub LinkLabel4LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim addForm3 As New AddClass()
        addForm3.ShowDialog(Me)
        If addForm3.OK Then
            LoadClasses()
        End If
        addForm3.Dispose()
    End Sub
    ''' <summary>
    ''' Opens the same dialog in edit mode, filled from the selected item's sub-items. Sub-items 8
    ''' and 9 exist only on items loaded by the admin-level query, because only those rows carry
    ''' class master and maximum.
    ''' </summary>
    Sub EditClass(ByVal sender As Object, ByVal e As EventArgs)
        If ind > -1 Then
            Dim addForm3 As New AddClass
            addForm3.Edit = True
            ' Sub-item 7 is the section id, 4 the class id, 5 the series id and 6 the stream id.
            ' The stream id is passed as sec.
            addForm3.schl = listView3.Items(ind).SubItems(7).Text
            addForm3.cls = listView3.Items(ind).SubItems(4).Text
            addForm3.ser = listView3.Items(ind).SubItems(5).Text
            addForm3.sec = listView3.Items(ind).SubItems(6).Text
            addForm3.max = listView3.Items(ind).SubItems(9).Text
            addForm3.teacher = listView3.Items(ind).SubItems(8).Text
            addForm3.ShowDialog(Me)
            ' Reloading after a confirmed edit rebuilds every item, so ind may point at a
            ' different class afterwards.
            If addForm3.OK Then
                LoadClasses()
            End If
            addForm3.Dispose()
        End If
    End Sub
End Class
