' Renders text as barcode bitmaps in three symbologies, each nested encoder having a Generate
' method that checks the input, turns it into a sequence of on/off modules, and draws one
' unit-wide vertical bar per set module on a Graphics scaled by 4. Code39 reads 5-digit numbers
' from a packed table and expands each into a 16-column pattern. Code128 joins 11-module patterns
' from a list filled in its constructor and adds a weighted checksum. EAN13 computes the
' thirteenth check digit and lays out 95 modules, with guard bars taller than data bars and the
' readable digits underneath. The Code128 and EAN13 tables are instance state built in their
' constructors, so Generate is called on a constructed instance. Bad input is handled differently
' by each encoder: a message box and Nothing, a thrown exception, or an error image.
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Security.Cryptography
''' <summary>
''' Description of Barcodes.
''' </summary>
Public Class Barcodes
    'Code39 Encoder Class
    Public Class Code39
        ''' <summary>
        ''' Shows a message box and returns Nothing for empty input or any character outside the
        ''' 43-character alphabet. Otherwise it returns a bitmap 16 units wide per character,
        ''' counting the two added asterisks, times the scale of 4. For "AB" the padded "*AB*" gives
        ''' 4*16*4 = 256 by 58*4 = 232 pixels.
        ''' </summary>
        Public Function Generate(Code As String) As Image
            ' set scale
            Dim scale As Single = 4.0F
            Dim b As Short

            ' Barcode bits format
            Dim bits As String = "4191459566472786097041902596264733841710595784729059950476626106644590602984801043246599624767444602600464775861090446866032248034439186013047842447705803036526582823575858090365863556658042365383495434978353624150635770"

            ' barcode characters
            Dim code39Chars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%"

            'init a null cimg variable
            Dim cimg As System.Drawing.Image = Nothing

            If Code = "" Then
                MessageBox.Show("Incorrect code", "Error")
                Return cimg
            End If

            ' Validation runs before the asterisks are added, so a literal "*" in the input is
            ' rejected. The asterisk joins the alphabet only afterwards, at index 43, so that the
            ' start and stop characters can be looked up in the bits table.
            For i As Integer = 0 To Code.Length - 1
                If code39Chars.IndexOf(Code.Substring(i, 1)) = -1 Then
                    MessageBox.Show("Incorrect code", "Error")
                    Return cimg
                End If
            Next

            ' add start ( * ) and stop ( * ) character to code
            Code = "*" + Code + "*"

            ' at the end of the code39 barcode add * character
            code39Chars += "*"

            ' Each character takes exactly 16 unscaled columns, matching the 16-step bit loop
            ' below, so the width is length*16 before scaling.
            Dim width As Integer = CInt((Code.Length * 16) * scale)
            Dim Height As Integer = CInt(58F * scale)
            Dim x As Integer = 0
            ' position starts at 0 and is never reset between characters, so character i occupies
            ' columns 16*i to 16*i+15.
            Dim position As Integer

            cimg = New Bitmap(width, Height)

            Dim G1 As Graphics = Graphics.FromImage(cimg)
            ' The scale transform lets the loop draw in unit coordinates (one column per bit, bars
            ' 58 high) while the bitmap is 4 times larger in each direction.
            G1.ScaleTransform(scale, scale)

            Dim CodePen As New Pen(Color.Black, 1.0F)
            Dim font As New Font("Arial", 8)
            Dim brush As New SolidBrush(Color.Black)

            Dim positionX As Single = CSng(Code.Length * 16 / 3)
            Dim positionY As Single = 42.0F
            Dim format As StringFormat
            format = New StringFormat()
            format.FormatFlags = StringFormatFlags.NoWrap

            ' For each character, its alphabet index times 5 picks a 5-digit decimal number from
            ' the bits string. Val turns that number into an integer whose 16 binary digits, most
            ' significant first, decide which columns get a bar.
            For i As Integer = 0 To Code.Length - 1
                Try
                    ' get bits form bits string
                    x = CInt(Val(bits.Substring(code39Chars.IndexOf(Code.Substring(i, 1)) * 5, 5)))
                    ' A table entry of zero is replaced by a fixed value, so that character still
                    ' produces bars.
                    If x = 0 Then
                        x = 36538
                    End If

                    b = 15
                    ' Bits are tested by subtraction: for b from 15 down to 0, if x is at least
                    ' 2^b a line is drawn and 2^b is removed. For example, x = 5 (binary 101)
                    ' draws at offsets 13 and 15 within the character's 16 columns. Every step
                    ' advances position, whether or not a bar is drawn.
                    While b >= 0
                        ' Draw Barcode bits
                        If x >= Math.Pow(2, b) Then
                            G1.DrawLine(CodePen, position, 0, position, 58)
                            x = CInt(x - Math.Pow(2, b))
                        End If
                        position += 1
                        ' next bit
                        b -= 1S
                    End While

                Catch ex As Exception
                End Try
            Next

            ' Only the drawing objects are disposed; the bitmap is returned and belongs to the
            ' caller.
            G1.Dispose()
            CodePen.Dispose()
            font.Dispose()
            brush.Dispose()
            Return cimg
        End Function
    End Class

    'Code128 Encoder Class
    Public Class Code128
        ''' <summary>
        ''' Pattern list indexed by symbol value. Entries 0 to 105 are 11 modules long and the last
        ''' one, index 106, is 13, so n input characters encode to 11*(n+3)+2 modules: start, data,
        ''' check and stop.
        ''' </summary>
        Private bitsCode As New ArrayList()
        Public Sub New()
            ' add all 107 bar code bits to arraylist bitsCode
            bitsCode.Add("11011001100")
            bitsCode.Add("11001101100")
            bitsCode.Add("11001100110")
            bitsCode.Add("10010011000")
            bitsCode.Add("10010001100")
            bitsCode.Add("10001001100")
            bitsCode.Add("10011001000")
            bitsCode.Add("10011000100")
            bitsCode.Add("10001100100")
            bitsCode.Add("11001001000")
            bitsCode.Add("11001000100")
            bitsCode.Add("11000100100")
            bitsCode.Add("10110011100")
            bitsCode.Add("10011011100")
            bitsCode.Add("10011001110")
            bitsCode.Add("10111001100")
            bitsCode.Add("10011101100")
            bitsCode.Add("10011100110")
            bitsCode.Add("11001110010")
            bitsCode.Add("11001011100")
            bitsCode.Add("11001001110")
            bitsCode.Add("11011100100")
            bitsCode.Add("11001110100")
            bitsCode.Add("11101101110")
            bitsCode.Add("11101001100")
            bitsCode.Add("11100101100")
            bitsCode.Add("11100100110")
            bitsCode.Add("11101100100")
            bitsCode.Add("11100110100")
            bitsCode.Add("11100110010")
            bitsCode.Add("11011011000")
            bitsCode.Add("11011000110")
            bitsCode.Add("11000110110")
            bitsCode.Add("10100011000")
            bitsCode.Add("10001011000")
            bitsCode.Add("10001000110")
            bitsCode.Add("10110001000")
            bitsCode.Add("10001101000")
            bitsCode.Add("10001100010")
            bitsCode.Add("11010001000")
            bitsCode.Add("11000101000")
            bitsCode.Add("11000100010")
            bitsCode.Add("10110111000")
            bitsCode.Add("10110001110")
            bitsCode.Add("10001101110")
            bitsCode.Add("10111011000")
            bitsCode.Add("10111000110")
            bitsCode.Add("10001110110")
            bitsCode.Add("11101110110")
            bitsCode.Add("11010001110")
            bitsCode.Add("11000101110")
            bitsCode.Add("11011101000")
            bitsCode.Add("11011100010")
            bitsCode.Add("11011101110")
            bitsCode.Add("11101011000")
            bitsCode.Add("11101000110")
            bitsCode.Add("11100010110")
            bitsCode.Add("11101101000")
            bitsCode.Add("11101100010")
            bitsCode.Add("11100011010")
            bitsCode.Add("11101111010")
            bitsCode.Add("11001000010")
            bitsCode.Add("11110001010")
            bitsCode.Add("10100110000")
            bitsCode.Add("10100001100")
            bitsCode.Add("10010110000")
            bitsCode.Add("10010000110")
            bitsCode.Add("10000101100")
            bitsCode.Add("10000100110")
            bitsCode.Add("10110010000")
            bitsCode.Add("10110000100")
            bitsCode.Add("10011010000")
            bitsCode.Add("10011000010")
            bitsCode.Add("10000110100")
            bitsCode.Add("10000110010")
            bitsCode.Add("11000010010")
            bitsCode.Add("11001010000")
            bitsCode.Add("11110111010")
            bitsCode.Add("11000010100")
            bitsCode.Add("10001111010")
            bitsCode.Add("10100111100")
            bitsCode.Add("10010111100")
            bitsCode.Add("10010011110")
            bitsCode.Add("10111100100")
            bitsCode.Add("10011110100")
            bitsCode.Add("10011110010")
            bitsCode.Add("11110100100")
            bitsCode.Add("11110010100")
            bitsCode.Add("11110010010")
            bitsCode.Add("11011011110")
            bitsCode.Add("11011110110")
            bitsCode.Add("11110110110")
            bitsCode.Add("10101111000")
            bitsCode.Add("10100011110")
            bitsCode.Add("10001011110")
            bitsCode.Add("10111101000")
            bitsCode.Add("10111100010")
            bitsCode.Add("11110101000")
            bitsCode.Add("11110100010")
            bitsCode.Add("10111011110")
            bitsCode.Add("10111101110")
            bitsCode.Add("11101011110")
            bitsCode.Add("11110101110")
            bitsCode.Add("11010000100")
            bitsCode.Add("11010010000")
            bitsCode.Add("11010011100")
            bitsCode.Add("1100011101011")
        End Sub

        ''' <summary>
        ''' Throws an Exception for empty input or for any character outside the 95-character set
        ''' running from space to tilde in ASCII order. A character's symbol value is its index in
        ''' that set.
        ''' </summary>
        Public Function Generate(Code As String) As Image
            Dim sum, weighedtotal As Integer
            Dim cimg As System.Drawing.Image
            Dim font As Font
            Dim format As StringFormat
            Dim G1 As Graphics
            Dim i As Integer
            Dim codePen As Pen
            ' Set scale
            Dim scale As Single = 4.0F
            Dim charSet As String = " !" + Chr(34) + "#$%&" + "'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[" + "\]^_`abcdefghijklmnopqrstuvwxyz{|}~"
            If Code = "" Then
                Throw New Exception("Le code est incorrect")
            End If
            Dim BuffOfBit As String = CStr(bitsCode.Item(104)) ' Buffer the bits for the start character to the output
            ' Weights start at 1 for the first input character. The start symbol is then added
            ' with value 104, which is not multiplied by any position.
            For i = 0 To Code.Length - 1
                If charSet.IndexOf(Code.Substring(i, 1)) = -1 Then
                    Throw New Exception("Le code est incorrect")
                End If
                ' Accumulate the weighed total
                weighedtotal += (i + 1) * charSet.IndexOf(Code.Substring(i, 1))
                BuffOfBit &= bitsCode(charSet.IndexOf(Code.Substring(i, 1))) ' Buffer the bits  

            Next
            weighedtotal = weighedtotal + 104 ' Add the value of start
            ' Example with "AB": values 33 and 34 give 1*33 + 2*34 = 101, plus 104 makes 205, and
            ' 205 mod 103 = 102, so entry 102 is appended as the check symbol. The modulo keeps
            ' the index within 0 to 102.
            sum = weighedtotal Mod 103 ' Obtain the checksum
            BuffOfBit &= bitsCode(sum) ' Buffer the bits for the checksum
            BuffOfBit &= bitsCode(106) ' Buffer the bits  for the stop character
            '
            'Graphics
            '
            Dim width As Integer = CInt(BuffOfBit.Length * scale)
            Dim Height As Integer = CInt(58 * scale)
            cimg = New Bitmap(width, Height)  ' Image(width, Height)

            G1 = Graphics.FromImage(cimg)
            G1.ScaleTransform(scale, scale) 'The scaling is set 
            codePen = New Pen(Color.Black, 1.0F)
            font = New Font("Arial", 8)
            Dim brush As New SolidBrush(Color.Black)

            Dim positionX As Integer = 0
            Dim positionY As Single = 42.0F
            format = New StringFormat()
            format.FormatFlags = StringFormatFlags.NoWrap
            format.Alignment = StringAlignment.Center

            ' One unscaled unit per module: each "1" draws a full-height line at that column.
            ' Every module, drawn or not, advances positionX, so the bars stay aligned with the
            ' bit string.
            For i = 0 To BuffOfBit.Length - 1
                Try
                    If CStr(BuffOfBit(i)) = "1" Then
                        G1.DrawLine(codePen, positionX, 0, positionX, 58)
                    End If
                    positionX += 1
                Catch ex As Exception
                End Try
            Next
            '
            G1.Dispose()
            codePen.Dispose()
            font.Dispose()
            brush.Dispose()
            Return cimg
        End Function
    End Class

    'EAN13 Encoder Class
    Public Class EAN13
        ''' <summary>
        ''' Ten rows, one for each digit 0 to 9. Columns 0 and 1 are the two left-half patterns,
        ''' column 2 is the right-half pattern, and column 3 is a 6-character selector used when the
        ''' digit comes first.
        ''' </summary>
        Private bitsCode As New ArrayList()
        Public Sub New()
            bitsCode.Add(New String() {"0001101", "0100111", "1110010", "000000"})
            bitsCode.Add(New String() {"0011001", "0110011", "1100110", "001011"})
            bitsCode.Add(New String() {"0010011", "0011011", "1101100", "001101"})
            bitsCode.Add(New String() {"0111101", "0100001", "1000010", "001110"})
            bitsCode.Add(New String() {"0100011", "0011101", "1011100", "010011"})
            bitsCode.Add(New String() {"0110001", "0111001", "1001110", "011001"})
            bitsCode.Add(New String() {"0101111", "0000101", "1010000", "011100"})
            bitsCode.Add(New String() {"0111011", "0010001", "1000100", "010101"})
            bitsCode.Add(New String() {"0110111", "0001001", "1001000", "010110"})
            bitsCode.Add(New String() {"0001011", "0010111", "1110100", "011010"})
        End Sub


        ''' <summary>
        ''' Input must be exactly 12 digits. Anything else returns an image carrying a red error
        ''' message rather than throwing or returning Nothing, so callers always get a bitmap.
        ''' </summary>
        Public Function Generate(Code As String) As Image
            Dim sum As Integer = 0
            Dim subsum As Integer = 0
            Dim checkCharacter As Byte = 0
            Dim bBarcode() As Byte
            Dim iTemp As Integer


            ' Add check if code (12) is good
            If Not ((Code.Length = 12) And IsNumeric(Code.Replace(".", "_").Replace(",", "_")) And Code Like "############") Then
                ' The error image is 440 by 200 pixels, the same size as a real barcode (110 by 50
                ' units at scale 4), so it can take the barcode's place in a layout.
                Dim bmp As New Bitmap(440, 200)
                Dim gr As Graphics = Graphics.FromImage(bmp)
                gr.Clear(Color.White)

                ' Center text horz + vert
                Dim center_format As New StringFormat
                center_format.Alignment = StringAlignment.Center
                center_format.LineAlignment = StringAlignment.Center

                Using errFont As New Font("Arial", 24)
                    gr.DrawString("Code must be of 12 digits", errFont, Brushes.Red, New Rectangle(0, 0, 440, 200), center_format)
                End Using
                gr.Dispose()
                Return bmp

            End If

            ' Thirteen slots: the 12 input digits, then the computed check digit at index 12.
            ReDim bBarcode(12)
            For cpt = 0 To 11
                bBarcode(cpt) = CInt(Code.Substring(cpt, 1))
                ' Digits in even positions (first, third, ...) are summed with weight 1 and those
                ' in odd positions with weight 3. For "400638133393": 4+0+3+1+3+9 = 20 and
                ' 3*(0+6+8+3+3+3) = 69, total 89, remainder 9, so the check digit is 10-9 = 1.
                If (cpt Mod 2 = 1) Then
                    subsum += bBarcode(cpt)
                Else
                    sum += bBarcode(cpt)
                End If
            Next
            'compute check character
            iTemp = (sum + subsum * 3) Mod 10

            ' A remainder of 0 needs check digit 0, because 10 - 0 would not fit in a single
            ' digit.
            If (iTemp = 0) Then
                bBarcode(12) = 0
            Else
                bBarcode(12) = (10 - iTemp)
            End If

            ' bWrite holds 95 values, each 0 or 1, one per module.
            Dim bWrite() As Byte = getBits(bBarcode)
            '=====================
            ' draw the Barcode

            'drawing in itself
            Dim font As New Font("times new roman", 14, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim scale As Single = 4.0F
            Dim w As Integer = CInt((110) * scale)
            Dim h As Integer = CInt((50) * scale)
            Dim cimg As New Bitmap(w, h)
            Dim G1 As Graphics = Graphics.FromImage(cimg)

            G1.ScaleTransform(scale, scale)
            ' The first digit is printed to the left of the bars, and position starts at its
            ' measured width so the bars begin right after it.
            G1.DrawString(Code.Substring(0, 1), font, Brushes.Black, 2, 30)


            Dim position As Integer = CInt(G1.MeasureString(Code.Substring(0, 1), font).Width)

            ' Text is drawn when the loop reaches module 2, in the start guard, and module 48, in
            ' the middle guard. These print the second to seventh digits, then the last five input
            ' digits followed by the check digit, under each half.
            For cpt = 0 To bWrite.Length - 1
                If cpt = 2 Then
                    G1.DrawString(Code.Substring(1, 6), font, Brushes.Black, position, 30)
                ElseIf cpt = 48 Then
                    G1.DrawString((Code.Substring(7, 5) & bBarcode(12).ToString), font, Brushes.Black, position, 30)
                End If

                ' These six modules are the 1s of the start, middle and end guards. They get
                ' 40-unit bars that reach down past the 30-unit data bars into the text line. All
                ' six hold 1 in the getBits output, so position advances for each of them.
                If (cpt = 0) Or (cpt = 2) Or (cpt = 46) Or (cpt = 48) Or (cpt = 92) Or (cpt = 94) Then
                    If (bWrite(cpt) = 1) Then
                        G1.FillRectangle(Brushes.Black, position, 0, 1, 40)
                        position += 1
                    End If
                Else
                    ' Every other module advances one unit whether or not a bar is drawn.
                    If (bWrite(cpt) = 1) Then
                        G1.FillRectangle(Brushes.Black, position, 0, 1, 30)
                        position += 1
                    Else
                        position += 1
                    End If
                End If
            Next
            G1.Flush()
            G1.Dispose()
            font.Dispose()
            '================
            Return cimg
        End Function
        ''' <summary>
        ''' Builds the module string: "101", six left digits each encoded with the column chosen by
        ''' the first digit's selector, "01010", six right digits from column 2 including the check
        ''' digit at index 12, and "101". That is 3+42+5+42+3 = 95 modules.
        ''' </summary>
        Private Function getBits(bCode() As Byte) As Byte()
            'with quiet zone
            Dim bits As String = "101"
            'first
            Dim digit As String = (bitsCode(bCode(0)))(3)

            ' The first digit has no bars of its own; it is carried by which of columns 0 and 1
            ' each of digits 2 to 7 uses. For example, first digit 4 has selector "010011", so
            ' those digits use columns 0,1,0,0,1,1.
            For cpt = 1 To 6
                bits &= bitsCode(bCode(cpt))(CInt(digit.Substring(cpt - 1, 1)))
            Next

            bits &= "01010"

            For cpt = 7 To 12
                bits &= bitsCode(bCode(cpt))(2)
            Next
            bits &= "101"

            Dim bRet(bits.Length - 1) As Byte
            For cpt = 0 To bits.Length - 1
                ' Subtracting 48 from Asc maps the characters "0" and "1" to the byte values 0 and
                ' 1.
                bRet(cpt) = Asc(bits(cpt)) - 48
            Next

            Return bRet
        End Function

    End Class


End Class
