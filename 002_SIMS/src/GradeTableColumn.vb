' Describes one column of the grade table and supplies property-grid drop-downs of column names.
' Each GradeTableColumn setter calls the class's own Store before writing and Refresh after, and
' both reach the open RCDesigner form only while AllowUiUpdate is True. The two converters are
' StringConverters that rebuild their lists from ColData and _imFields every time the grid asks.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing
Imports System.Drawing.Drawing2D
Public Class GradeTableColumn
    ''' <summary>
    ''' When False, Store and Refresh do nothing, so properties can be set without looking up the
    ''' RCDesigner form.
    ''' </summary>
    Public AllowUiUpdate As Boolean = True
    ''' <summary>
    ''' Leaves both fonts and the header text as Nothing, the alignments at the enum's zero value
    ''' and the width at its initializer of 1.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' cn is the header caption and df the row data field; both fonts become Arial 9, the header
    ''' one bold, and both alignments TopLeft, so New GradeTableColumn("Grade", "grade") gives a
    ''' column headed Grade bound to grade.
    ''' </summary>
    Public Sub New(ByVal cn As String, ByVal df As String)
        _rowDataField = df
        _colHeader = cn
        _colWidth = 1
        _headFont = New Font("arial", 9, Drawing.FontStyle.Bold)
        _bodyFont = New Font("arial", 9)
        cTxtAlign = ContentAlignment.TopLeft
        rTxtAlign = ContentAlignment.TopLeft
    End Sub
    <Category("Design")>
    Public ReadOnly Property Name As String
        Get
            ' VB's Trim turns Nothing into an empty string, so a missing or blank header falls
            ' through; ToString is not overridden here, so the fallback is the type's full name.
            If Trim(_colHeader).Length > 0 Then Return _colHeader
            Return Me.ToString
        End Get
    End Property
    Private _headFont As Font
    Private _bodyFont As Font
    Private _colWidth As Integer = 1
    Private _colHeader As String
    Private _rowDataField As String
    Private cTxtAlign As ContentAlignment
    Private rTxtAlign As ContentAlignment
    Private _fitText As Boolean = False
    Private _chForeColor As Color = Color.Black
    Private _rForeColor As Color = Color.Black
    Private _hTxtPadding As Padding
    Private _rTxtPadding As Padding


    <Category("Column Header")>
    Public Property HeaderText As String
        Get
            Return _colHeader
        End Get
        Set(ByVal value As String)
            ' Store runs before the assignment so the designer's Store sees the column as it was;
            ' Refresh afterwards invalidates the canvas.
            Store()
            _colHeader = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' The setter does no range check, so zero or negative widths are stored as given.
    ''' </summary>
    <Category("Column Header")>
    Public Property ColumnWidth As Integer
        Get
            Return _colWidth
        End Get
        Set(ByVal value As Integer)
            Store()
            _colWidth = value
            Refresh()
        End Set
    End Property
    <Category("Column Header")>
    Public Property HeaderForeColor As Color
        Get
            Return _chForeColor
        End Get
        Set(ByVal value As Color)
            Store()
            _chForeColor = value
            Refresh()
        End Set
    End Property

    <Category("Row Appearance")>
    Public Property RowForeColor As Color
        Get
            Return _rForeColor
        End Get
        Set(ByVal value As Color)
            Store()
            _rForeColor = value
            Refresh()
        End Set
    End Property

    <Category("Row Appearance")>
    Public Property RowDatafield As String
        Get
            Return _rowDataField
        End Get
        Set(ByVal value As String)
            Store()
            _rowDataField = value
            Refresh()
        End Set
    End Property

    <Category("Column Header")>
    Public Property ColumnHeaderFont As Font
        Get
            Return _headFont
        End Get
        Set(ByVal value As Font)
            Store()
            _headFont = value
            Refresh()
        End Set
    End Property

    <Category("Column Heade")>
    Public Property HeaderCellPadding As Padding
        Get
            Return _hTxtPadding
        End Get
        Set(ByVal value As Padding)
            Store()
            _hTxtPadding = value
            Refresh()
        End Set
    End Property

    <Category("Column Heade")>
    Public Property RowCellPadding As Padding
        Get
            Return _rTxtPadding
        End Get
        Set(ByVal value As Padding)
            Store()
            _rTxtPadding = value
            Refresh()
        End Set
    End Property

    <Category("Row Appearance")>
    Public Property FitText As Boolean
        Get
            Return _fitText
        End Get
        Set(ByVal value As Boolean)
            Store()
            _fitText = value
            Refresh()
        End Set
    End Property

    <Category("Row Appearance")>
    Public Property RowFont As Font
        Get
            Return _bodyFont
        End Get
        Set(ByVal value As Font)
            Store()
            _bodyFont = value
            Refresh()
        End Set
    End Property

    <Category("Column Header")>
    Public Property HeaderTextAlign As ContentAlignment
        Get
            Return cTxtAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Store()
            cTxtAlign = value
            Refresh()
        End Set
    End Property

    <Category("Row Appearance")>
    Public Property RowTextAlign As ContentAlignment
        Get
            Return rTxtAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Store()
            rTxtAlign = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Finds the designer by form name among the application's open forms and calls its Store, the
    ''' same lookup Shape.Store makes.
    ''' </summary>
    Private Sub Store()
        If AllowUiUpdate Then
            Dim mx As RCDesigner = My.Application.OpenForms.Item("RCDesigner")
            mx.Store()
        End If
    End Sub

    ''' <summary>
    ''' Invalidating the designer's pictureBox1 makes the canvas repaint with the new column
    ''' settings.
    ''' </summary>
    Private Sub Refresh()
        If AllowUiUpdate Then
            Dim mx As RCDesigner = My.Application.OpenForms.Item("RCDesigner")
            mx.pictureBox1.Invalidate()
        End If
    End Sub

End Class

''' <summary>
''' Feeds the property grid a drop-down of data column names for properties marked with this
''' converter, such as DataField.
''' </summary>
Public Class FieldListConverter
    Inherits StringConverter

    ''' <summary>
    ''' True makes the property grid show a drop-down for the property.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) _
                                                    As System.ComponentModel.TypeConverter.StandardValuesCollection


        ' Rebuilt on each call, so columns added to ColData appear the next time the list opens; a
        ' ColData with no columns gives an empty list.
        Dim flds As New List(Of String)
        For i = 0 To ColData.Columns.Count - 1
            flds.Add(ColData.Columns(i).ColumnName)
        Next
        Return New TypeConverter.StandardValuesCollection(flds.ToArray)
    End Function
    ''' <summary>
    ''' False keeps the field editable, so a value outside the list is accepted as typed.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class

''' <summary>
''' Same pattern as FieldListConverter, but the names come from the _imFields list.
''' </summary>
Public Class ImageFieldListConverter
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) _
                                                    As System.ComponentModel.TypeConverter.StandardValuesCollection


        Dim flds As New List(Of String)
        For i = 0 To _imFields.Count - 1
            flds.Add(_imFields.Item(i))
        Next
        Return New TypeConverter.StandardValuesCollection(flds.ToArray)
    End Function
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function
End Class
