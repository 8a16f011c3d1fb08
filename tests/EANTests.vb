Imports FenmeRia

''' <summary>Code 128 (JK_EAN): the text for a Code 128 font and the drawn barcode.</summary>
Public Class EANTests

    <Fact>
    Public Sub Code128_font_text_of_digits_uses_code_C_and_the_check_character()
        ' Start C (205), pairs 12 and 34, check (105 + 12*1 + 34*2) Mod 103 = 82 -> Chr(114), stop.
        Assert.Equal(Chr(205) & "," & "B" & Chr(114) & Chr(206), JK_EAN.EAN128_ZakodujTekst("1234"))
    End Sub

    <Fact>
    Public Sub Code128_font_text_switches_from_B_to_C_for_a_run_of_digits()
        ' Start B 104, A 33, B 34, switch to C 99, then 12 34 56 78:
        ' (104 + 33*1 + 34*2 + 99*3 + 12*4 + 34*5 + 56*6 + 78*7) Mod 103 = 57 -> "Y".
        Assert.Equal(Chr(204) & "AB" & Chr(199) & ",BXn" & "Y" & Chr(206), JK_EAN.EAN128_ZakodujTekst("AB12345678"))
    End Sub

    <Fact>
    Public Sub Code128_bitmap_holds_start_data_check_and_stop_modules()
        Dim b As Bitmap = JK_EAN.EAN128_Generuj("ABC", 2, 40)
        ' Quiet zone + Start B, A, B, C, check value (104 + 33 + 34*2 + 35*3) Mod 103 = 1, stop.
        Dim oczekiwane As String = "000" & "11010010000" & "10100011000" & "10001011000" & "10001000110" & "11001101100" & "1100011101011" & "000"
        Assert.Equal(oczekiwane.Length * 2, b.Width)
        Assert.Equal(40, b.Height)
        ' Module k is drawn two pixels wide, centred at 2(k+1).
        Dim odczytane As New Text.StringBuilder
        For k = 0 To oczekiwane.Length - 1
            odczytane.Append(If(b.GetPixel(2 * k + 1, 20).GetBrightness() < 0.5, "1", "0"))
        Next
        Assert.Equal(oczekiwane, odczytane.ToString)
    End Sub

    <Fact>
    Public Sub Code128_bitmap_draws_a_check_value_above_94()
        ' Check value of "FV 15/2024": (104 + 38*1 + 54*2 + 0*3 + 17*4 + 21*5 + 15*6 + 18*7 + 16*8 + 18*9 + 20*10) Mod 103 = 99.
        Dim b As Bitmap = JK_EAN.EAN128_Generuj("FV 15/2024", 2, 10)
        ' Quiet zone, start and 10 characters, then the check symbol 99 ("10111011110"), stop and quiet zone.
        Assert.Equal((3 + 11 * 12 + 13 + 3) * 2, b.Width)
        Dim odczytane As New Text.StringBuilder
        For k = 3 + 11 * 11 To 3 + 11 * 12 - 1
            odczytane.Append(If(b.GetPixel(2 * k + 1, 5).GetBrightness() < 0.5, "1", "0"))
        Next
        Assert.Equal("10111011110", odczytane.ToString)
    End Sub

End Class
