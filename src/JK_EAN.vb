' Turns text into a barcode in two independent ways. EAN128_Generuj maps each character to an
' 11-character string of 1s and 0s, adds a position-weighted mod-103 check pattern and fixed
' framing patterns, then draws one vertical line per character into a new Bitmap.
' EAN128_ZakodujTekst instead builds a character string for a barcode font, switching between
' single characters and digit pairs. The bitmap path passes state through module fields:
' GenerateBINARY fills BINARY and BINVAL, and GenerateBarcode reads BINARY and the size fields and
' stores bmpBarcode, which the PrintPage handler draws. So GenerateBINARY must run before
' GenerateBarcode, generation must run before printing, and calls overwrite each other's results
' in these shared fields.
Imports System.Drawing.Printing

Public Module JK_EAN
    ''' <summary>
    ''' Holds the full 1/0 string built by GenerateBINARY and read by GenerateBarcode; each '1'
    ''' becomes a black line and anything else a white line.
    ''' </summary>
    Private BINARY As String
    ''' <summary>
    ''' Check value in the range 0..102, computed as the weighted character sum mod 103.
    ''' </summary>
    Private CheckSumVal As Integer
    ''' <summary>
    ''' Pattern chosen by GenerateCheckSum for CheckSumVal; it is reset to empty before each lookup,
    ''' so a value without a case leaves it empty.
    ''' </summary>
    Private BINVAL As String
    Private BINARYLength As Integer
    ''' <summary>
    ''' Width in pixels of every line drawn per 1/0 character, so it sets both the pen width and the
    ''' horizontal step.
    ''' </summary>
    Private EAN128_FontSize As Integer
    ''' <summary>
    ''' Bitmap height in pixels and the lower end of each drawn line.
    ''' </summary>
    Private EAN128_Length As Integer
    ''' <summary>
    ''' Never displayed; only its Image is cleared at the start of each generation.
    ''' </summary>
    Private WithEvents picBarcode As New PictureBox With {.BackColor = Color.White}
    ''' <summary>
    ''' Its PrintPage event is handled by EAN128_DrukujImage, which prints whatever bmpBarcode holds
    ''' at that moment.
    ''' </summary>
    Friend WithEvents printDoc As New Printing.PrintDocument()
    ''' <summary>
    ''' Replaced by a new Bitmap on each generation and returned to the caller.
    ''' </summary>
    Private bmpBarcode As Bitmap
    '
    ' Publiczna metoda generująca obraz kodu kreskowego na podstawie
    ' przekazanego do niej tekstu specjalizowany kod kreskowy EAN128
    '
    Function EAN128_Generuj(_Tekst As String, _EAN128_FontSize As Integer, _EAN128_Length As Integer) As Bitmap
        picBarcode.Image = Nothing
        EAN128_FontSize = _EAN128_FontSize
        EAN128_Length = _EAN128_Length
        ' Must run before GenerateBarcode, which draws from the BINARY string this call fills.
        GenerateBINARY(_Tekst)
        GenerateBarcode(BINARY)
        Return bmpBarcode
    End Function
    '
    ' Utrworzenie ciągu binarnego na podstawi przekazanego tekstu
    '
    Private Sub GenerateBINARY(ByVal Input As String)
        ' Reset so each call starts from an empty pattern string rather than appending to the
        ' previous text.
        BINARY = ""
        Dim i As Integer = 0
        ' X is the 1-based character position used as the weight, and Temp is the running weighted
        ' sum for the check value.
        Dim X = 0
        Dim Y = 0
        Dim Temp = 0
        '
        ' Anylizaca tekstu wejściowego
        '
        For Each A As Char In Input
            ' Each printable character from space to tilde appends its own 11-character pattern
            ' and sets i to its value 0..94. Any other character appends nothing and leaves i at
            ' the previous character's value (0 if it comes first), yet still counts in the
            ' weighted sum below.
            Select Case A
                Case " " : BINARY += "11011001100" : i = 0 'byte pusty
                Case "!" : BINARY += "11001101100" : i = 1 'znak wykrzyknika
                Case """" : BINARY += "11001100110" : i = 2
                Case "#" : BINARY += "10010011000" : i = 3
                Case "$" : BINARY += "10010001100" : i = 4
                Case "%" : BINARY += "10001001100" : i = 5
                Case "&" : BINARY += "10011001000" : i = 6
                Case "'" : BINARY += "10011000100" : i = 7
                Case "(" : BINARY += "10001100100" : i = 8
                Case ")" : BINARY += "11001001000" : i = 9
                Case "*" : BINARY += "11001000100" : i = 10
                Case "+" : BINARY += "11000100100" : i = 11
                Case "," : BINARY += "10110011100" : i = 12
                Case "-" : BINARY += "10011011100" : i = 13
                Case "." : BINARY += "10011001110" : i = 14
                Case "/" : BINARY += "10111001100" : i = 15
                Case "0" : BINARY += "10011101100" : i = 16
                Case "1" : BINARY += "10011100110" : i = 17
                Case "2" : BINARY += "11001110010" : i = 18
                Case "3" : BINARY += "11001011100" : i = 19
                Case "4" : BINARY += "11001001110" : i = 20
                Case "5" : BINARY += "11011100100" : i = 21
                Case "6" : BINARY += "11001110100" : i = 22
                Case "7" : BINARY += "11101101110" : i = 23
                Case "8" : BINARY += "11101001100" : i = 24
                Case "9" : BINARY += "11100101100" : i = 25
                Case ":" : BINARY += "11100100110" : i = 26
                Case ";" : BINARY += "11101100100" : i = 27
                Case "<" : BINARY += "11100110100" : i = 28
                Case "=" : BINARY += "11100110010" : i = 29
                Case ">" : BINARY += "11011011000" : i = 30
                Case "?" : BINARY += "11011000110" : i = 31
                Case "@" : BINARY += "11000110110" : i = 32
                Case "A" : BINARY += "10100011000" : i = 33
                Case "B" : BINARY += "10001011000" : i = 34
                Case "C" : BINARY += "10001000110" : i = 35
                Case "D" : BINARY += "10110001000" : i = 36
                Case "E" : BINARY += "10001101000" : i = 37
                Case "F" : BINARY += "10001100010" : i = 38
                Case "G" : BINARY += "11010001000" : i = 39
                Case "H" : BINARY += "11000101000" : i = 40
                Case "I" : BINARY += "11000100010" : i = 41
                Case "J" : BINARY += "10110111000" : i = 42
                Case "K" : BINARY += "10110001110" : i = 43
                Case "L" : BINARY += "10001101110" : i = 44
                Case "M" : BINARY += "10111011000" : i = 45
                Case "N" : BINARY += "10111000110" : i = 46
                Case "O" : BINARY += "10001110110" : i = 47
                Case "P" : BINARY += "11101110110" : i = 48
                Case "Q" : BINARY += "11010001110" : i = 49
                Case "R" : BINARY += "11000101110" : i = 50
                Case "S" : BINARY += "11011101000" : i = 51
                Case "T" : BINARY += "11011100010" : i = 52
                Case "U" : BINARY += "11011101110" : i = 53
                Case "V" : BINARY += "11101011000" : i = 54
                Case "W" : BINARY += "11101000110" : i = 55
                Case "X" : BINARY += "11100010110" : i = 56
                Case "Y" : BINARY += "11101101000" : i = 57
                Case "Z" : BINARY += "11101100010" : i = 58
                Case "[" : BINARY += "11100011010" : i = 59
                Case "\" : BINARY += "11101111010" : i = 60
                Case "]" : BINARY += "11001000010" : i = 61
                Case "^" : BINARY += "11110001010" : i = 62
                Case "_" : BINARY += "10100110000" : i = 63
                Case "`" : BINARY += "10100001100" : i = 64
                Case "a" : BINARY += "10010110000" : i = 65
                Case "b" : BINARY += "10010000110" : i = 66
                Case "c" : BINARY += "10000101100" : i = 67
                Case "d" : BINARY += "10000100110" : i = 68
                Case "e" : BINARY += "10110010000" : i = 69
                Case "f" : BINARY += "10110000100" : i = 70
                Case "g" : BINARY += "10011010000" : i = 71
                Case "h" : BINARY += "10011000010" : i = 72
                Case "i" : BINARY += "10000110100" : i = 73
                Case "j" : BINARY += "10000110010" : i = 74
                Case "k" : BINARY += "11000010010" : i = 75
                Case "l" : BINARY += "11001010000" : i = 76
                Case "m" : BINARY += "11110111010" : i = 77
                Case "n" : BINARY += "11000010100" : i = 78
                Case "o" : BINARY += "10001111010" : i = 79
                Case "p" : BINARY += "10100111100" : i = 80
                Case "q" : BINARY += "10010111100" : i = 81
                Case "r" : BINARY += "10010011110" : i = 82
                Case "s" : BINARY += "10111100100" : i = 83
                Case "t" : BINARY += "10011110100" : i = 84
                Case "u" : BINARY += "10011110010" : i = 85
                Case "v" : BINARY += "11110100100" : i = 86
                Case "w" : BINARY += "11110010100" : i = 87
                Case "x" : BINARY += "11110010010" : i = 88
                Case "y" : BINARY += "11011011110" : i = 89
                Case "z" : BINARY += "11011110110" : i = 90
                Case "{" : BINARY += "11110110110" : i = 91
                Case "|" : BINARY += "10101111000" : i = 92
                Case "}" : BINARY += "10100011110" : i = 93
                Case "~" : BINARY += "10001011110" : i = 94
            End Select
            ' Worked example for "AB": A gives 33×1 and B gives 34×2, so Temp is 101 before the
            ' constant below.
            X += 1
            Y = i * X
            Temp += Y
        Next
        '
        ' Sumowanie czecksuny
        '
        Temp += 104
        ' Continuing the example, 101 + 104 = 205 and 205 mod 103 = 102, so case 102 of
        ' GenerateCheckSum is picked; Temp is never negative, so the value always lies in 0..102.
        CheckSumVal = Temp Mod 103
        BINVAL = ""
        ' Fills BINVAL, which must be ready before the next lines append it after the data.
        GenerateCheckSum(CheckSumVal)

        ' The fixed leading pattern is added only after the check value is computed, so it never
        ' enters the weighted sum; its leading 0s draw white columns on the left.
        BINARY = "00011010010000" + BINARY
        ' Final layout: leading pattern, one 11-character pattern per recognised input character,
        ' check pattern, fixed trailing pattern.
        BINARY = BINARY & BINVAL & "1100011101011000"
        BINARYLength = 0
        '
        ' Obliczenie pozycji na podstawie sumy wcześniejszych pozycji
        '
        For Each J As String In BINARY
            X += 1
        Next
    End Sub
    '
    ' Procedura wyliczania sumy kontrolnej na podstawie listy przesunięć.
    '
    Private Sub GenerateCheckSum(Dig As Integer)
        ' Selects by the check value 0..102; entries 0..94 hold the same patterns, in the same
        ' order, as the character cases in GenerateBINARY.
        Select Case Dig
            Case "0" : BINVAL = "11011001100"
            Case "1" : BINVAL = "11001101100"
            Case "2" : BINVAL = "11001100110"
            Case "3" : BINVAL = "10010011000"
            Case "4" : BINVAL = "10010001100"
            Case "5" : BINVAL = "10001001100"
            Case "6" : BINVAL = "10011001000"
            Case "7" : BINVAL = "10011000100"
            Case "8" : BINVAL = "10001100100"
            Case "9" : BINVAL = "11001001000"
            Case "10" : BINVAL = "11001000100"
            Case "11" : BINVAL = "11000100100"
            Case "12" : BINVAL = "10110011100"
            Case "13" : BINVAL = "10011011100"
            Case "14" : BINVAL = "10011001110"
            Case "15" : BINVAL = "10111001100"
            Case "16" : BINVAL = "10011101100"
            Case "17" : BINVAL = "10011100110"
            Case "18" : BINVAL = "11001110010"
            Case "19" : BINVAL = "11001011100"
            Case "20" : BINVAL = "11001001110"
            Case "21" : BINVAL = "11011100100"
            Case "22" : BINVAL = "11001110100"
            Case "23" : BINVAL = "11101101110"
            Case "24" : BINVAL = "11101001100"
            Case "25" : BINVAL = "11100101100"
            Case "26" : BINVAL = "11100100110"
            Case "27" : BINVAL = "11101100100"
            Case "28" : BINVAL = "11100110100"
            Case "29" : BINVAL = "11100110010"
            Case "30" : BINVAL = "11011011000"
            Case "31" : BINVAL = "11011000110"
            Case "32" : BINVAL = "11000110110"
            Case "33" : BINVAL = "10100011000"
            Case "34" : BINVAL = "10001011000"
            Case "35" : BINVAL = "10001000110"
            Case "36" : BINVAL = "10110001000"
            Case "37" : BINVAL = "10001101000"
            Case "38" : BINVAL = "10001100010"
            Case "39" : BINVAL = "11010001000"
            Case "40" : BINVAL = "11000101000"
            Case "41" : BINVAL = "11000100010"
            Case "42" : BINVAL = "10110111000"
            Case "43" : BINVAL = "10110001110"
            Case "44" : BINVAL = "10001101110"
            Case "45" : BINVAL = "10111011000"
            Case "46" : BINVAL = "10111000110"
            Case "47" : BINVAL = "10001110110"
            Case "48" : BINVAL = "11101110110"
            Case "49" : BINVAL = "11010001110"
            Case "50" : BINVAL = "11000101110"
            Case "51" : BINVAL = "11011101000"
            Case "52" : BINVAL = "11011100010"
            Case "53" : BINVAL = "11011101110"
            Case "54" : BINVAL = "11101011000"
            Case "55" : BINVAL = "11101000110"
            Case "56" : BINVAL = "11100010110"
            Case "57" : BINVAL = "11101101000"
            Case "58" : BINVAL = "11101100010"
            Case "59" : BINVAL = "11100011010"
            Case "60" : BINVAL = "11101111010"
            Case "61" : BINVAL = "11001000010"
            Case "62" : BINVAL = "11110001010"
            Case "63" : BINVAL = "10100110000"
            Case "64" : BINVAL = "10100001100"
            Case "65" : BINVAL = "10010110000"
            Case "66" : BINVAL = "10010000110"
            Case "67" : BINVAL = "10000101100"
            Case "68" : BINVAL = "10000100110"
            Case "69" : BINVAL = "10110010000"
            Case "70" : BINVAL = "10110000100"
            Case "71" : BINVAL = "10011010000"
            Case "72" : BINVAL = "10011000010"
            Case "73" : BINVAL = "10000110100"
            Case "74" : BINVAL = "10000110010"
            Case "75" : BINVAL = "11000010010"
            Case "76" : BINVAL = "11001010000"
            Case "77" : BINVAL = "11110111010"
            Case "78" : BINVAL = "11000010100"
            Case "79" : BINVAL = "10001111010"
            Case "80" : BINVAL = "10100111100"
            Case "81" : BINVAL = "10010111100"
            Case "82" : BINVAL = "10010011110"
            Case "83" : BINVAL = "10111100100"
            Case "84" : BINVAL = "10011110100"
            Case "85" : BINVAL = "10011110010"
            Case "86" : BINVAL = "11110100100"
            Case "87" : BINVAL = "11110010100"
            Case "88" : BINVAL = "11110010010"
            Case "89" : BINVAL = "11011011110"
            Case "90" : BINVAL = "11011110110"
            Case "91" : BINVAL = "11110110110"
            Case "92" : BINVAL = "10101111000"
            Case "93" : BINVAL = "10100011110"
            Case "94" : BINVAL = "10001011110"
            Case "95" : BINVAL = "10111101000"
            Case "96" : BINVAL = "10111100010"
            Case "97" : BINVAL = "11110101000"
            Case "98" : BINVAL = "11110100010"
            Case "99" : BINVAL = "10111011110"
            Case "100" : BINVAL = "10111101110"
            Case "101" : BINVAL = "11101011110"
            Case "102" : BINVAL = "11110101110"
        End Select
    End Sub
    '
    ' Rysowanie kodu kreskowego na podstawie ciągu binarnego
    '
    Private Sub GenerateBarcode(ByVal Input As String)
        ' Width is one EAN128_FontSize step per pattern character; for example, 3 characters at
        ' size 2 give a 6-pixel-wide bitmap.
        Dim I As Integer = 0
        For Each A As String In Input
            I += EAN128_FontSize
        Next
        Dim Rctngl = New Rectangle(1, 1, I, EAN128_Length)
        ' Height is EAN128_Length; a zero or negative width or height makes the Bitmap constructor
        ' throw ArgumentException.
        Dim BMPp = New Bitmap(I, EAN128_Length)
        Dim X = 0
        Dim Y = 0
        Dim Z = New Pen(Color.Black)
        Dim C = New Pen(Color.White)
        ' Both pens take the step width, so neighbouring lines touch and a run of 1s reads as one
        ' wide bar.
        Z.Width = EAN128_FontSize
        C.Width = EAN128_FontSize
        Y += EAN128_Length
        '
        ' Generowanie grafiki
        '
        ' The bars are drawn straight into the bitmap (lines drawn on the never-shown picture box
        ' would not reach it).
        Dim G As Graphics = Graphics.FromImage(BMPp)
        ' Starts from white, so every 0 column is white even before its white line is drawn.
        G.Clear(Color.White)
        For Each A As String In Input
            ' X advances before drawing, so the first line is centred at EAN128_FontSize, not 0;
            ' in the 3-character example the lines sit at x = 2, 4 and 6.
            X += EAN128_FontSize
            ' The character string is compared to the number 1, so '1' draws a black line and '0'
            ' a white one; each line runs from y = 1 to the full height.
            If A = 1 Then
                G.DrawLine(Z, X, 1, X, Y)
            Else
                G.DrawLine(C, X, 1, X, Y)
            End If
        Next
        G.Dispose()
        ' Publishes the finished bitmap for EAN128_Generuj to return and for the print handler to
        ' draw.
        bmpBarcode = BMPp
    End Sub
    Private Sub EAN128_DrukujImage(sender As Object, e As Printing.PrintPageEventArgs) Handles printDoc.PrintPage
        ' Draws the last generated bitmap at the page's top-left margin; bmpBarcode stays Nothing
        ' until a generation has run, so printing must follow generation.
        e.Graphics.DrawImage(bmpBarcode, e.MarginBounds.Left, e.MarginBounds.Top)
    End Sub
    Public Sub EAN128_Drukuj(_Tekst As String, _EAN128_FontSize As Integer, _EAN128_Length As Integer)
        ' Generation comes first so that bmpBarcode is set when Print raises the PrintPage event.
        EAN128_Generuj(_Tekst, _EAN128_FontSize, _EAN128_Length)
        printDoc.Print()
    End Sub
    ''' <summary>
    ''' Reads and writes no module fields. Each symbol value v is written as character v+32 below 95
    ''' and v+100 otherwise, and the result ends with a check character and Chr(206).
    ''' </summary>
    Public Function EAN128_ZakodujTekst(ByVal _Tekst As String) As String
        Dim TextLen As Integer, TextIndex As Integer, LenCheck As Integer, CharPair As Integer
        Dim CodeMode As Boolean
        Dim CheckSum As Integer = 0
        Dim BarCode As String = ""
        'Verify Text is Valid
        TextLen = _Tekst.Length
        ' Any character outside 32..126 returns the input unchanged. Empty input skips both loops
        ' and yields Chr(32) & Chr(206), since checksum 0 maps to 32.
        If TextLen <> 0 Then
            For DLen As Integer = 0 To TextLen - 1
                If Asc(_Tekst(DLen)) < 32 Or Asc(_Tekst(DLen)) > 126 Then Return _Tekst
            Next
        End If
        'Process Text
        CodeMode = True
        TextIndex = 0
        Do While TextIndex < TextLen
            If CodeMode Then 'is the next char what's wanted?
                ' At the start, or when exactly four characters remain, four consecutive digits
                ' are needed to enter digit-pair mode; elsewhere six are needed.
                If TextIndex = 0 Or TextIndex + 3 = TextLen - 1 Then
                    LenCheck = 4
                Else
                    LenCheck = 6
                End If
                LenCheck -= 1
                ' If fewer characters remain than needed, no check runs and LenCheck stays
                ' non-negative, so the text stays in single-character mode.
                If TextIndex + LenCheck <= TextLen - 1 Then
                    Do Until LenCheck < 0
                        ' Scans backwards from the furthest needed position; LenCheck drops below
                        ' 0 only when every checked character is a digit 0–9 (ASCII 48..57).
                        If Asc(_Tekst(TextIndex + LenCheck)) < 48 Or Asc(_Tekst(TextIndex + LenCheck)) > 57 Then
                            Exit Do
                        Else
                            LenCheck -= 1
                        End If
                    Loop
                End If
                If LenCheck < 0 Then
                    If TextIndex = 0 Then
                        BarCode = Chr(205)   'Start Code C
                    Else
                        BarCode &= Chr(199) 'Switch to Code C
                    End If
                    CodeMode = False
                Else
                    If TextIndex = 0 Then
                        BarCode = Chr(204)   'Start Code B
                    End If
                End If
            End If
            ' Example "1234": at index 0 all four characters are digits, so BarCode starts with
            ' Chr(205); then "12" and "34" become 12+32 = 44 (',') and 34+32 = 66 ('B').
            If (CodeMode = False) Then
                LenCheck = 2
                LenCheck -= 1
                ' A lone trailing digit fails this bound and leaves LenCheck at 1, which leads to
                ' the switch back with Chr(200).
                If (TextIndex + LenCheck) < TextLen Then
                    Do Until LenCheck < 0
                        If Asc(_Tekst(TextIndex + LenCheck)) < 48 Or Asc(_Tekst(TextIndex + LenCheck)) > 57 Then
                            Exit Do
                        Else
                            LenCheck -= 1
                        End If
                    Loop
                End If
                If LenCheck < 0 Then
                    CharPair = Integer.Parse(_Tekst.Substring(TextIndex, 2))
                    ' Pair values 0..94 map to characters 32..126 and 95..99 map to 195..199,
                    ' matching the decoding in the checksum loop.
                    If CharPair < 95 Then
                        CharPair += 32
                    Else
                        CharPair += 100
                    End If
                    BarCode &= Chr(CharPair)
                    TextIndex += 2
                Else
                    BarCode &= Chr(200) 'switch to Code B
                    CodeMode = True
                End If
            End If
            If CodeMode Then
                ' Single-character mode copies the input character as is; its value is recovered
                ' later as its code minus 32.
                BarCode &= _Tekst(TextIndex)
                TextIndex += 1
            End If
        Loop
        For TextIndex = 0 To BarCode.Length - 1
            ' Decodes each symbol: codes below 127 give the code minus 32, higher ones the code
            ' minus 100, so Chr(205) gives 105 and Chr(199) gives 99.
            CharPair = Asc(BarCode(TextIndex))
            If CharPair < 127 Then
                CharPair -= 32
            Else
                CharPair -= 100
            End If
            ' The first symbol counts once with weight 1, because the next line adds 0 times it;
            ' later symbols are weighted by their position, all mod 103. For "1234": 105 mod 103 =
            ' 2, then 2 + 1×12 = 14, then 14 + 2×34 = 82.
            If TextIndex = 0 Then CheckSum = CharPair
            CheckSum = (CheckSum + (TextIndex * CharPair)) Mod 103
        Next
        ' Uses the same value-to-character mapping as for pairs, so 82 becomes 114 ('r').
        If CheckSum < 95 Then
            CheckSum += 32
        Else
            CheckSum += 100
        End If
        ' For "1234" this returns Chr(205) & ",B" & "r" & Chr(206).
        BarCode &= Chr(CheckSum) & Chr(206)
        Return BarCode
    End Function
End Module
