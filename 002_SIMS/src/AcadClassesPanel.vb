' Declares the child controls of the AcadClassesPanel user control and how it is disposed. Most
' fields are ToolStripMenuItem entries and ToolStripSeparators, with one ContextMenuStrip,
' buttons, panels, labels, a combo box, a list view, a link label, two public image lists and a
' private MainForm reference. Disposal runs in a fixed order: the designer component container is
' released first, then the UserControl base tears down the control and its children.
Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbConnection
Imports System.Data.OleDb.OleDbCommand
Imports System.Data.OleDb.OleDbParameter
Imports System.Data.OleDb.OleDbDataAdapter
Imports MySql.Data.MySqlClient
Imports MySqlBackup
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class AcadClassesPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This block runs only on an explicit Dispose call, when disposing is True. From a
        ' finalizer, disposing is False and other managed objects may already be finalized, so
        ' they are left alone. The Nothing check covers the case where no component was ever
        ' placed in the container.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container also disposes every component registered in it, so those
            ' components need no separate cleanup here.
            components.Dispose()
        End If
        ' The base call runs on both paths so UserControl can release its window handle and
        ' dispose the controls in its Controls collection. Skipping it would leak those resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' None of these fields is declared WithEvents, so no method can attach to them with a Handles
    ''' clause. Event handlers for these menu items, buttons and other controls have to be attached
    ''' with AddHandler instead.
    ''' </summary>
    Private toolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Private annualMasterSheetPerSubjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private sendReportCardsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private exportPicturesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private perSubjectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private perClassToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private honourRollToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private syllabusCoverageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private broadSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private showHideClassesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private addStreamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private label1 As System.Windows.Forms.Label
    Private nextYearPropectiveClassListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forSchoolSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' forSelectedClassToolStripMenuItem and its siblings with suffixes 1, 2 and 3 are four
    ''' distinct fields that differ only by that number. An edit must target the exact field,
    ''' because a near-identical name refers to a different item.
    ''' </summary>
    Private forSelectedClassToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private exportForCarteScholaireToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private terminalClassCouncilSheetForWholeSchoolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private terminalClassCouncilForSelectecClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private terminalClassCouncilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private sequenceSisciplinaryRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private Class_Council_toolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private premockResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private mockResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private summaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassesInSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forSelectedClassToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private PrintBokletCoversStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassesInWholeSchoolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassInCurrentSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forSelectedClassToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike every other field here, both image lists are Public, so code outside the class can
    ''' read or replace them. Changing their type, name or visibility affects any such caller.
    ''' </summary>
    Public imageList2 As System.Windows.Forms.ImageList
    Public imageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Separators are ToolStripSeparator objects, not menu items, so they carry no command and only
    ''' divide groups of entries.
    ''' </summary>
    Private toolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Private annualMasterSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private terminalMasterSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private sequenceMasterSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printMasterSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private studentResultSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Private departmentalStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Private generalConsolidatedStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private generalStatisticsWholeSchoolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private generalStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private annualToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private terminalToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private formToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printResultSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private forToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printSubjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private forAllClassesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Private forSelectedClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printReportCardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private printClassListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Private subjectTeachersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private termToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private sequenceToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Private viewUnsubmittedMarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private deleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private viewEditBroadsheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private viewEditSubjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private addClassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private editToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private openToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This ContextMenuStrip is the only context menu declared here. It appears on right-click of
    ''' whichever control has it assigned to its ContextMenuStrip property.
    ''' </summary>
    Private contextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Private button50 As System.Windows.Forms.Button
    Private button51 As System.Windows.Forms.Button
    Private panel32 As System.Windows.Forms.Panel
    Private comboBox5 As System.Windows.Forms.ComboBox
    Private label24 As System.Windows.Forms.Label
    Private button41 As System.Windows.Forms.Button
    Private button43 As System.Windows.Forms.Button
    Private label23 As System.Windows.Forms.Label
    Private panel15 As System.Windows.Forms.Panel
    Private listView3 As System.Windows.Forms.ListView
    Private linkLabel4 As System.Windows.Forms.LinkLabel
    Private label67 As System.Windows.Forms.Label
    Private panel24 As System.Windows.Forms.Panel
    Private Acadpanel1 As System.Windows.Forms.Panel


#Region "Object and variable declaration area"
    ''' <summary>
    ''' This field holds a MainForm reference. As an uninitialized reference-type field it is
    ''' Nothing until assigned, so any member that dereferences it must run after that assignment,
    ''' or a NullReferenceException follows.
    ''' </summary>
    Private mf As MainForm
#End Region

End Class
