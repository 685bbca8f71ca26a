''' <summary>
''' "Student Result Summary" (AcadClassesPanel): the terminal and annual statistics grid of every
''' student (TerminalStats), which nothing else shows.
''' </summary>
Public Class StudentResultSummary
    Inherits TerminalStats
End Class
