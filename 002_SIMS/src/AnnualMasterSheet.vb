''' <summary>
''' The annual master sheet of a class (AcadClassesPanel, "Annual Master Sheet"): MasterSheet in its annual mode.
''' </summary>
Public Class AnnualMasterSheet
    Implements IDisposable
    Public cls, ser, strm As Integer
    Public preview As Boolean = True
    Public DocLabel As String = ""
    Public sb As Integer = 3

    Public Sub PrintMasterSheet(Optional ByVal RL As Integer = 3)
        Using m As New MasterSheet
            m.cls = cls : m.ser = ser : m.strm = strm
            m.ann = True : m.seq = False : m.mock = False
            m.preview = preview
            m.DocLabel = DocLabel
            m.PrintMasterSheet(RL)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
