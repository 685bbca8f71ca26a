' Reports how many milliseconds have passed since the last user input, read through
' GetLastInputInfo; any exception gives 0.
Imports System.Data.OleDb
Module idletime

    Structure LASTINPUTINFO
        Public cbSize As UInteger
        Public dwTime As UInteger
    End Structure

    Private Declare Function GetLastInputInfo Lib "User32.dll" (ByRef lii As LASTINPUTINFO) As Boolean

    Public Function GetIdle() As UInteger
        Dim idle As Integer = 0
        Try
            Dim lastUserAction As New LASTINPUTINFO()
            ' The structure size must be in cbSize before the call.
            lastUserAction.cbSize = Convert.ToUInt32(System.Runtime.InteropServices.Marshal.SizeOf(lastUserAction))
            GetLastInputInfo(lastUserAction)
            ' Masking to 32 bits keeps the difference correct modulo 2^32 after TickCount wraps or
            ' turns negative.
            idle = CUInt((CLng(Environment.TickCount) - lastUserAction.dwTime) And &HFFFFFFFFL)
        Catch ex As Exception
            idle = 0
        End Try
        Return idle
    End Function

End Module
