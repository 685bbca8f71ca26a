''' <summary>
''' One cycle's line in T_Reference: whether the transcript reference applies to the cycle, the
''' class level it ends at (comboBox1) and the term after which it applies (comboBox2).
''' </summary>
Public Class ExamClasses
    Public ID As Integer

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
