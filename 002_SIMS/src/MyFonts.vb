' Loads fonts from files, falling back to Arial, and draws Code 39 barcodes as PNG images in
' memory. The font loader keeps one PrivateFontCollection per path in a module-level dictionary,
' so each collection outlives the fonts created from it. BarcodeCode39 fills the shared _encoding
' table that GenerateBarcodeImage reads, so it must run before any image is generated, and only
' once, because Hashtable.Add throws on a duplicate key. GenerateBarcodeImage wraps the code in
' start/stop stars and draws one bar per pattern letter, with a narrow gap after each character.
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO

Public Module MyFonts
    ''' <summary>
    ''' Maps a one-character string to its bar pattern. It stays empty until BarcodeCode39 runs, and
    ''' until then every character counts as invalid.
    ''' </summary>
    Private _encoding As Hashtable = New Hashtable
    ''' <summary>One collection per font file, kept while its fonts are used: libgdiplus crashes drawing with a font whose collection was collected.</summary>
    Private ReadOnly collections As New Dictionary(Of String, PrivateFontCollection)
    ''' <summary>
    ''' If anything fails, the message is shown in a box and not rethrown, and the caller gets Arial
    ''' at the requested size and style.
    ''' </summary>
    Public Function myfont(path As String, _size As Integer, Optional ByVal fs As FontStyle = FontStyle.Regular) As Font
        Dim pfc As PrivateFontCollection = Nothing
        Dim f As Font = New Drawing.Font("arial", _size, fs)

        Try
            If Not collections.TryGetValue(path, pfc) Then
                pfc = New PrivateFontCollection
                pfc.AddFontFile(path)
                ' The collection is stored only after AddFontFile succeeds, so a path that failed
                ' is tried again on the next call.
                collections(path) = pfc
            End If
            ' Only the first family in the file is used.
            f = New Font(pfc.Families(0), _size, fs)
            ' Mono's libgdiplus draws a private collection's fonts as empty boxes: the same family installed stands in.
            Dim installed As New Font(f.Name, _size, fs)
            ' When no installed font has that name, the Font constructor substitutes another
            ' family, so the names differ and the private font is kept.
            If installed.Name = f.Name Then f = installed
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Font Load Exception")
        End Try

        Return f
    End Function
    ''' <summary>
    ''' Calling this a second time throws on the first Add, because "*" is already a key.
    ''' </summary>
    Public Sub BarcodeCode39()
        'Start / Stop
        _encoding.Add("*", "bWbwBwBwb")
        'Various
        _encoding.Add("-", "bWbwbwBwB")
        _encoding.Add("$", "bWbWbWbwb")
        _encoding.Add("%", "bwbWbWbWb")
        _encoding.Add(" ", "bWBwbwBwb") 'blank
        _encoding.Add(".", "BWbwbwBwb")
        _encoding.Add("/", "bWbWbwbWb")
        _encoding.Add("+", "bWbwbWbWb")
        '0-9
        _encoding.Add("0", "bwbWBwBwb")
        _encoding.Add("1", "BwbWbwbwB")
        _encoding.Add("2", "bwBWbwbwB")
        _encoding.Add("3", "BwBWbwbwb")
        _encoding.Add("4", "bwbWBwbwB")
        _encoding.Add("5", "BwbWBwbwb")
        _encoding.Add("6", "bwBWBwbwb")
        _encoding.Add("7", "bwbWbwBwB")
        _encoding.Add("8", "BwbWbwBwb")
        _encoding.Add("9", "bwBWbwBwb")
        'A-Z
        _encoding.Add("A", "BwbwbWbwB")
        _encoding.Add("B", "bwBwbWbwB")
        _encoding.Add("C", "BwBwbWbwb")
        _encoding.Add("D", "bwbwBWbwB")
        _encoding.Add("E", "BwbwBWbwb")
        _encoding.Add("F", "bwBwBWbwb")
        _encoding.Add("G", "bwbwbWBwB")
        _encoding.Add("H", "BwbwbWBwb")
        _encoding.Add("I", "bwBwbWBwb")
        _encoding.Add("J", "bwbwBWBwb")
        _encoding.Add("K", "BwbwbwbWB")
        _encoding.Add("L", "bwBwbwbWB")
        _encoding.Add("M", "BwBwbwbWb")
        _encoding.Add("N", "bwbwBwbWB")
        _encoding.Add("O", "BwbwBwbWb")
        _encoding.Add("P", "bwBwBwbWb")
        _encoding.Add("Q", "bwbwbwBWB")
        _encoding.Add("R", "BwbwbwBWb")
        _encoding.Add("S", "bwBwbwBWb")
        _encoding.Add("T", "bwbwBwBWb")
        _encoding.Add("U", "BWbwbwbwB")
        _encoding.Add("V", "bWBwbwbwB")
        _encoding.Add("W", "BWBwbwbwb")
        _encoding.Add("X", "bWbwBwbwB")
        _encoding.Add("Y", "BWbwBwbwb")
        _encoding.Add("Z", "bWBwBwbwb")
    End Sub
    Const _wideBarWidth As Short = 8
    Const _narrowBarWidth As Short = 2
    Const _barHeight As Short = 100
    ''' <summary>
    ''' Upper- or lowercase W gives white space; every other symbol gives a black bar.
    ''' </summary>
    Private Function getBCSymbolColor(ByVal symbol As String) As Brush
        Dim c As Brush = Brushes.Black

        If symbol = "W" Or symbol = "w" Then c = Brushes.White
        Return c
    End Function
    ''' <summary>
    ''' Uppercase B and W are wide (8 px) and everything else is narrow (2 px), so "bWb" spans 2 + 8
    ''' + 2 = 12 px.
    ''' </summary>
    Private Function getBCSymbolWidth(ByVal symbol As String) As Short
        Dim c As Short = _narrowBarWidth

        If symbol = "B" Or symbol = "W" Then c = _wideBarWidth
        Return c
    End Function
    ''' <summary>
    ''' The bars start at (10, 10) and are 100 px tall, and the caption sits at (100, 110), whatever
    ''' the image size, so a small image clips them.
    ''' </summary>
    Public Function GenerateBarcodeImage(ByVal imageWidth As Short, ByVal imageHeight As Short, ByVal Code As String) As MemoryStream
        Dim bmp As New Bitmap(imageWidth, imageHeight, PixelFormat.Format32bppArgb)
        Dim rctBounds As New Rectangle(0, 0, imageWidth, imageHeight)
        Dim c As String = String.Empty
        Dim ss As String
        Dim ssstr As String
        Dim x As Short
        Dim y As Short
        Dim bcShape As String
        Dim bcOnlyPrintable As Boolean = False
        Dim j As Short
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.FillRectangle(Brushes.White, 0, 0, imageWidth, imageHeight)
        Dim bb3 As New SolidBrush(Color.Black)
        Using codeFont As New Font("Courier New", 12)
            gr.DrawString(Code, codeFont, bb3, 100, 110)
        End Using
        ' For example, "AB" becomes "*AB*".
        ss = String.Format("{0}{1}{0}", "*", Code)
        x = 10
        y = 10
        For j = 0 To ss.Length - 1
            c = ss.Substring(j, 1)
            ' The Hashtable compares keys case-sensitively and holds only uppercase letters, so a
            ' lowercase letter counts as an invalid character.
            If Not IsNothing(_encoding(c)) Then
                bcShape = _encoding(c).ToString
                Dim i As Short
                For i = 0 To bcShape.Length - 1
                    ssstr = bcShape.Substring(i, 1)
                    gr.FillRectangle(getBCSymbolColor(ssstr), x, y, getBCSymbolWidth(ssstr), _barHeight)
                    x = x + getBCSymbolWidth(ssstr)
                Next
                ' Adds a narrow white gap of 2 px between characters.
                gr.FillRectangle(getBCSymbolColor("w"), x, y, getBCSymbolWidth("w"), _barHeight)
                x = x + getBCSymbolWidth("w")
            Else
                ' A character with no pattern is skipped while drawing, and this flag blanks the
                ' whole image once the loop ends.
                bcOnlyPrintable = True
            End If
        Next

        If bcOnlyPrintable Then
            ' Wipes the bars and the caption and replaces them with a warning and the raw input.
            gr.FillRectangle(Brushes.White, 0, 0, imageWidth, imageHeight)
            Using warnFont As New Font("Courier New", 8)
                gr.DrawString("Invalid characters found,", warnFont, bb3, 0, 0)
                gr.DrawString("no barcode generated", warnFont, bb3, 0, 10)
                gr.DrawString("Input was: ", warnFont, bb3, 0, 30)
                gr.DrawString(Code, warnFont, bb3, 0, 40)
            End Using
        End If

        Dim retStream As New MemoryStream()
        Dim iQuality As EncoderParameters = New EncoderParameters()
        iQuality.Param(0) = New EncoderParameter(Encoder.Quality, 100L)
        ' Returns Nothing if no encoder's description matches "PNG".
        Dim ici As ImageCodecInfo = FindCodecInfo("PNG")
        bmp.Save(retStream, ici, iQuality)
        gr.Dispose()
        bb3.Dispose()
        bmp.Dispose()
        Return retStream
    End Function

    ''' <summary>
    ''' Returns the first encoder whose FormatDescription equals the argument exactly, including
    ''' case, or Nothing if none does.
    ''' </summary>
    Private Function FindCodecInfo(ByVal codec As String) As ImageCodecInfo
        Dim codecs() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders()
        Dim codecInfo As ImageCodecInfo
        For Each codecInfo In codecs
            If codecInfo.FormatDescription.Equals(codec) Then
                Return codecInfo
            End If
        Next
        Return Nothing
    End Function
End Module
