''' <summary>
''' Amount in words for the fee receipt, e.g. 125000 gives "one hundred and twenty-five thousand".
''' Only the whole part is written (francs have no subunit).
''' </summary>
Public Module Num2Word
    Private ReadOnly units() As String = {"zero", "one", "two", "three", "four", "five", "six", "seven", "eight", "nine", "ten",
        "eleven", "twelve", "thirteen", "fourteen", "fifteen", "sixteen", "seventeen", "eighteen", "nineteen"}
    Private ReadOnly tens() As String = {"", "", "twenty", "thirty", "forty", "fifty", "sixty", "seventy", "eighty", "ninety"}
    Private ReadOnly scales() As String = {"", " thousand", " million", " billion", " trillion"}

    Public Function num2words(ByVal amount As Decimal) As String
        Dim n As Decimal = Math.Truncate(Math.Abs(amount))
        If n = 0 Then Return units(0)
        Dim parts As New List(Of String)
        Dim s As Integer = 0
        While n > 0
            Dim chunk As Integer = CInt(n Mod 1000)
            If chunk > 0 Then
                Dim w As String = Hundreds(chunk)
                ' "one million and five": a last group under 100 after a higher group takes "and".
                If s = 0 AndAlso chunk < 100 AndAlso n >= 1000 Then w = "and " & w
                parts.Insert(0, w & scales(s))
            End If
            n = Math.Truncate(n / 1000)
            s += 1
        End While
        Return If(amount < 0, "minus ", "") & String.Join(" ", parts)
    End Function

    Private Function Hundreds(n As Integer) As String
        Dim w As String = ""
        If n >= 100 Then
            w = units(n \ 100) & " hundred"
            n = n Mod 100
            If n > 0 Then w &= " and "
        End If
        If n >= 20 Then
            w &= tens(n \ 10) & If(n Mod 10 > 0, "-" & units(n Mod 10), "")
        ElseIf n > 0 Then
            w &= units(n)
        End If
        Return w
    End Function
End Module
