''' <summary>
''' The print preview window class_Council_sheet opens when useCoolPrintPreview is on: the standard
''' preview dialog (Document, WindowState, ShowInTaskbar, ShowDialog).
''' </summary>
Public Class CoolPrintPreviewDialog
    Inherits PrintPreviewDialog
End Class
