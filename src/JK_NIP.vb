''' <summary>
''' NIP and VAT-id helpers: separators off, the EU country prefix of a VAT number, the ISO code
''' of an EU country, the Polish NIP checksum and a small country table (Kraje_Class).
''' </summary>
Public Module JK_NIP

    ''' <summary>
    ''' EU VAT prefixes. Greece uses EL (its ISO code is GR).
    ''' </summary>
    Private ReadOnly Prefiksy_VAT_UE As String() = {"AT", "BE", "BG", "CY", "CZ", "DE", "DK", "EE", "EL", "ES", "FI", "FR", "HR", "HU", "IE", "IT", "LT", "LU", "LV", "MT", "NL", "PL", "PT", "RO", "SE", "SI", "SK"}

    ''' <summary>
    ''' Keeps only letters and digits, so "PL 123-456-78.90" gives "PL1234567890". Nothing gives "".
    ''' </summary>
    Public Function JK_NIP_usun_znaki(_NIP As String) As String
        If IsNothing(_NIP) Then Return ""
        Dim Wynik As New System.Text.StringBuilder(_NIP.Length)
        For Each Znak As Char In _NIP
            If Char.IsLetterOrDigit(Znak) Then Wynik.Append(Znak)
        Next
        Return Wynik.ToString
    End Function

    ''' <summary>
    ''' The EU VAT prefix the number starts with (upper case), or "" when it starts with none.
    ''' Example: "DE123456789" gives "DE", "1234563218" gives "". A prefix alone, with no number
    ''' after it, gives "".
    ''' </summary>
    Public Function JK_NIP_oddaj_Kraj(_NIP As String) As String
        Dim _NIP2 As String = JK_NIP_usun_znaki(_NIP)
        If _NIP2.Length <= 2 Then Return ""
        Dim Prefiks As String = _NIP2.Substring(0, 2).ToUpper
        If Prefiksy_VAT_UE.Contains(Prefiks) Then Return Prefiks
        Return ""
    End Function

    ''' <summary>
    ''' The ISO code of an EU country given by its name or code ("Niemcy", "DE", "EL" give "DE",
    ''' "GR" for "Grecja"), or "" for a country outside the EU or not known.
    ''' </summary>
    Public Function JK_Oddaj_Kraj_UE_ISO(_Kraj As String) As String
        Dim Kraje As New Kraje_Class
        Dim Kraj As Kraje_Class.Kraj_Class = Kraje.Odszukaj(_Kraj)
        If IsNothing(Kraj) OrElse Not Kraj.Czy_UE Then Return ""
        Return Kraj.Kod_ISO
    End Function

    ''' <summary>
    ''' Polish NIP check: separators and a leading PL are dropped, ten digits must remain, and the
    ''' first nine weighed 6,5,7,2,3,4,5,6,7 and summed Mod 11 must equal the tenth.
    ''' </summary>
    Public Function JK_Sprawdz_NIP(_NIP As String) As Boolean
        Dim _NIP2 As String = JK_NIP_usun_znaki(_NIP).ToUpper
        If _NIP2.StartsWith("PL") Then _NIP2 = _NIP2.Substring(2)
        If _NIP2.Length <> 10 OrElse Not _NIP2.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return False

        Dim Wagi As Integer() = {6, 5, 7, 2, 3, 4, 5, 6, 7}
        Dim Suma As Integer = 0
        For i = 0 To 8
            Suma += (AscW(_NIP2(i)) - AscW("0"c)) * Wagi(i)
        Next
        ' A remainder of 10 matches no digit, so such a number is never valid.
        Return (Suma Mod 11) = (AscW(_NIP2(9)) - AscW("0"c))
    End Function

    Public Class Kraje_Class

        Public Enum Kraj_parametr_Enum
            Nazwa
            Kod_ISO
        End Enum

        Friend Class Kraj_Class
            Public Nazwa As String
            Public Kod_ISO As String
            ''' <summary>
            ''' Prefix of the VAT number; differs from Kod_ISO only for Greece (EL).
            ''' </summary>
            Public Kod_UE As String
            Public Czy_UE As Boolean

            Public Sub New(_Nazwa As String, _Kod_ISO As String, _Czy_UE As Boolean, Optional _Kod_UE As String = Nothing)
                Nazwa = _Nazwa
                Kod_ISO = _Kod_ISO
                Czy_UE = _Czy_UE
                Kod_UE = If(_Kod_UE, _Kod_ISO)
            End Sub
        End Class

        Private Shared ReadOnly Kraje As Kraj_Class() = {
            New Kraj_Class("Austria", "AT", True), New Kraj_Class("Belgia", "BE", True), New Kraj_Class("Bułgaria", "BG", True),
            New Kraj_Class("Chorwacja", "HR", True), New Kraj_Class("Cypr", "CY", True), New Kraj_Class("Czechy", "CZ", True),
            New Kraj_Class("Dania", "DK", True), New Kraj_Class("Estonia", "EE", True), New Kraj_Class("Finlandia", "FI", True),
            New Kraj_Class("Francja", "FR", True), New Kraj_Class("Grecja", "GR", True, "EL"), New Kraj_Class("Hiszpania", "ES", True),
            New Kraj_Class("Holandia", "NL", True), New Kraj_Class("Irlandia", "IE", True), New Kraj_Class("Litwa", "LT", True),
            New Kraj_Class("Luksemburg", "LU", True), New Kraj_Class("Łotwa", "LV", True), New Kraj_Class("Malta", "MT", True),
            New Kraj_Class("Niemcy", "DE", True), New Kraj_Class("Polska", "PL", True), New Kraj_Class("Portugalia", "PT", True),
            New Kraj_Class("Rumunia", "RO", True), New Kraj_Class("Słowacja", "SK", True), New Kraj_Class("Słowenia", "SI", True),
            New Kraj_Class("Szwecja", "SE", True), New Kraj_Class("Węgry", "HU", True), New Kraj_Class("Włochy", "IT", True),
            New Kraj_Class("Albania", "AL", False), New Kraj_Class("Andora", "AD", False), New Kraj_Class("Białoruś", "BY", False),
            New Kraj_Class("Bośnia i Hercegowina", "BA", False), New Kraj_Class("Czarnogóra", "ME", False), New Kraj_Class("Islandia", "IS", False),
            New Kraj_Class("Liechtenstein", "LI", False), New Kraj_Class("Macedonia Północna", "MK", False), New Kraj_Class("Mołdawia", "MD", False),
            New Kraj_Class("Monako", "MC", False), New Kraj_Class("Norwegia", "NO", False), New Kraj_Class("Rosja", "RU", False),
            New Kraj_Class("San Marino", "SM", False), New Kraj_Class("Serbia", "RS", False), New Kraj_Class("Szwajcaria", "CH", False),
            New Kraj_Class("Turcja", "TR", False), New Kraj_Class("Ukraina", "UA", False), New Kraj_Class("Wielka Brytania", "GB", False),
            New Kraj_Class("Watykan", "VA", False), New Kraj_Class("Gruzja", "GE", False), New Kraj_Class("Armenia", "AM", False),
            New Kraj_Class("Azerbejdżan", "AZ", False), New Kraj_Class("Kazachstan", "KZ", False), New Kraj_Class("Stany Zjednoczone", "US", False),
            New Kraj_Class("Kanada", "CA", False), New Kraj_Class("Meksyk", "MX", False), New Kraj_Class("Brazylia", "BR", False),
            New Kraj_Class("Argentyna", "AR", False), New Kraj_Class("Chiny", "CN", False), New Kraj_Class("Japonia", "JP", False),
            New Kraj_Class("Korea Południowa", "KR", False), New Kraj_Class("Indie", "IN", False), New Kraj_Class("Izrael", "IL", False),
            New Kraj_Class("Zjednoczone Emiraty Arabskie", "AE", False), New Kraj_Class("Australia", "AU", False), New Kraj_Class("Nowa Zelandia", "NZ", False),
            New Kraj_Class("Republika Południowej Afryki", "ZA", False), New Kraj_Class("Singapur", "SG", False), New Kraj_Class("Tajwan", "TW", False),
            New Kraj_Class("Wietnam", "VN", False), New Kraj_Class("Tajlandia", "TH", False), New Kraj_Class("Egipt", "EG", False)
        }

        ''' <summary>
        ''' Finds a country by its name, ISO code or VAT prefix, trimmed and case-insensitive.
        ''' Nothing when none fits.
        ''' </summary>
        Friend Function Odszukaj(_Wartosc As String) As Kraj_Class
            Dim Szukana As String = If(_Wartosc, "").Trim.ToUpper
            If Szukana = "" Then Return Nothing
            Return Kraje.FirstOrDefault(Function(k) k.Nazwa.ToUpper = Szukana OrElse k.Kod_ISO = Szukana OrElse k.Kod_UE = Szukana)
        End Function

        ''' <summary>
        ''' The requested value of a country given by any of its name, ISO code or VAT prefix:
        ''' ("Niemcy", Kod_ISO) gives "DE", ("EL", Nazwa) gives "Grecja". "" when not known.
        ''' </summary>
        Public Function Oddaj_Kraj_Uniwersalne(_Wartosc As String, _Parametr As Kraj_parametr_Enum) As String
            Dim Kraj As Kraj_Class = Odszukaj(_Wartosc)
            If IsNothing(Kraj) Then Return ""
            If _Parametr = Kraj_parametr_Enum.Nazwa Then Return Kraj.Nazwa
            Return Kraj.Kod_ISO
        End Function

        ''' <summary>
        ''' Whether the country whose _Parametr (name or ISO code) is _Wartosc belongs to the EU.
        ''' An ISO lookup also takes the VAT prefix EL. False when not known.
        ''' </summary>
        Public Function Czy_Kraj_UE(_Parametr As Kraj_parametr_Enum, _Wartosc As String) As Boolean
            Dim Szukana As String = If(_Wartosc, "").Trim.ToUpper
            Dim Kraj As Kraj_Class
            If _Parametr = Kraj_parametr_Enum.Nazwa Then
                Kraj = Kraje.FirstOrDefault(Function(k) k.Nazwa.ToUpper = Szukana)
            Else
                Kraj = Kraje.FirstOrDefault(Function(k) k.Kod_ISO = Szukana OrElse k.Kod_UE = Szukana)
            End If
            Return Not IsNothing(Kraj) AndAlso Kraj.Czy_UE
        End Function

    End Class

End Module
