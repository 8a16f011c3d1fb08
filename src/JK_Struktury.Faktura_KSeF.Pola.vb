' Holds the data of one invoice record as public fields, with attributes on nearly every field
' that set its grid column: header text, word wrap, default visibility, display format, alignment,
' whether it can be shown, and a usage order value. A few read-only properties turn stored values
' into display text. They use enum descriptions, the invoice type code in RodzajFaktury, and a
' price check on the first entry of FaWiersze. Tryb_NettoBrutto_Opis depends on Tryb_NettoBrutto,
' which depends on FaWiersze, so the line items must be loaded before either property gives
' anything but -1 or "???".
Imports System.IO.Compression
Imports System.Xml.Schema
Imports System.Windows.Forms
Imports FenmeRia.JK_Drukowanie_Class
Imports System.Drawing.Printing
Imports System.Security.Cryptography.X509Certificates

Partial Public Class JK_Struktury
    Partial Public Class JK_Dokumenty_KSeF_Class
        Partial Public Class Faktura_KSeF_Class
            ''' <summary>
            ''' The enum value behind OPT_Kwalifikacja_Dokumentu_Opis, which builds the column text
            ''' from it.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kwalifikacja dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Kwalifikacja_Dokumentu As OPT_Kwalifikacja_Dokumentu_Enum
            ''' <summary>
            ''' Optional register text that OPT_Kwalifikacja_Dokumentu_Opis appends in square
            ''' brackets when it is not blank.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kwalifikacja dokumentu rVAT Rejestr", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Kwalifikacja_Dokumentu_rVAT_Rejestr As String
            ''' <summary>
            ''' Builds its result from the enum description given by JK_ENUM.JK_Enum_GetOpis, with
            ''' underscores replaced by spaces, then appends the register. For example, a
            ''' description "A_B" with register "R1" gives "A B [R1]".
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kwalifikacja dokumentu opis", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public ReadOnly Property OPT_Kwalifikacja_Dokumentu_Opis As String
                Get
                    If Not IsNothing(OPT_Kwalifikacja_Dokumentu) Then
                        Dim opis As String = JK_ENUM.JK_Enum_GetOpis(OPT_Kwalifikacja_Dokumentu).Replace("_", " ")
                        ' A register that is Nothing, empty or only whitespace adds nothing.
                        ' Otherwise the register is appended exactly as stored, without trimming.
                        If Not IsNothing(OPT_Kwalifikacja_Dokumentu_rVAT_Rejestr) AndAlso OPT_Kwalifikacja_Dokumentu_rVAT_Rejestr.Trim <> "" Then
                            opis &= " [" & OPT_Kwalifikacja_Dokumentu_rVAT_Rejestr & "]"
                        End If
                        Return opis
                    Else
                        Return "???"
                    End If
                End Get
            End Property

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kontrahent", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Kontrahent As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Płatnik", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Platnik As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Magazyn", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Magazyn As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Zakup/Sprzedaż", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Zakup_Sprzedaz As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Numeracja", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Numeracja As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria nagłówka", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Kategoria As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria nagłówka opis", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Kategoria_Opis As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Forma płatności", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Forma_Platnosci As String
            ''' <summary>
            ''' Nullable, so an invoice with no payment term keeps Nothing instead of a default
            ''' date.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Termin płatności", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Termin_Platnosci As Date?
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Notatka", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Notatka As String
            ''' <summary>
            ''' The raw enum is locked out of the grid. Its readable form is shown through
            ''' Pochodzenie_Ddokumentu_Opis below.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pochodzenie_dokumentu", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Pochodzenie_Dokumentu As Pochodzenie_Dokumentu_Enum
            ''' <summary>
            ''' Uses the same description lookup and underscore-to-space step as
            ''' OPT_Kwalifikacja_Dokumentu_Opis, but never appends a suffix.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pochodzenie dokumentu", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public ReadOnly Property Pochodzenie_Ddokumentu_Opis As String
                Get
                    If Not IsNothing(Pochodzenie_Dokumentu) Then
                        Return JK_ENUM.JK_Enum_GetOpis(Pochodzenie_Dokumentu).Replace("_", " ")
                    Else
                        Return "???"
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Maps the numeric mode from Tryb_NettoBrutto to short text. The -1 result, and any
            ''' value other than the two enum members, shows as "???".
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Tryb Netto Brutto", DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public ReadOnly Property Tryb_NettoBrutto_Opis As String
                Get
                    Select Case Tryb_NettoBrutto
                        Case Dokument_Typ_NB_Enum.Liczony_Od_Netto
                            Return "Netto"
                        Case Dokument_Typ_NB_Enum.Liczony_Od_Brutto
                            Return "Brutto"
                        Case Else
                            Return "???"
                    End Select
                End Get
            End Property
            ''' <summary>
            ''' Works out whether the invoice is priced from net or gross by checking only the first
            ''' line item. It returns the enum members as Integer values, or -1 when no decision is
            ''' possible.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Tryb NB", DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public ReadOnly Property Tryb_NettoBrutto As Integer
                '-1=BRAK/NIEJEDNOZNACZNE
                '1=wg Ceny Netto
                '2=wg ceny brutto
                Get
                    If Not IsNothing(FaWiersze) Then
                        If FaWiersze.Count > 0 Then
                            ' Only item 0 is examined. Later lines never affect the result, even
                            ' when they are priced the other way.
                            Dim c_netto = FaWiersze.Item(0).P_9A_CenaNetto
                            Dim c_brutto = FaWiersze.Item(0).P_9B_CenaBrutto
                            Dim v_netto = FaWiersze.Item(0).P_11_Wartosc_Netto
                            Dim v_brutto = FaWiersze.Item(0).P_11A_WartoscBrutto
                            Dim ilosc = FaWiersze.Item(0).P_8B_Ilosc

                            ' Any value that is not numeric counts as 0. A missing or non-numeric
                            ' quantity counts as 1, so a line with only a unit price still gets a
                            ' computed value.
                            Dim n As Decimal = If(IsNumeric(c_netto), CDec(c_netto), 0D)
                            Dim b As Decimal = If(IsNumeric(c_brutto), CDec(c_brutto), 0D)
                            Dim vn As Decimal = If(IsNumeric(v_netto), CDec(v_netto), 0D)
                            Dim vb As Decimal = If(IsNumeric(v_brutto), CDec(v_brutto), 0D)
                            Dim il As Decimal = If(IsNumeric(ilosc), CDec(ilosc), 1D)

                            ' Math.Round on Decimal with two places uses banker's rounding. For
                            ' example, net price 12.50 times quantity 3 gives 37.50.
                            Dim calc_n As Decimal = Math.Round(n * il, 2)
                            Dim calc_b As Decimal = Math.Round(b * il, 2)

                            ' The 0.001 tolerance effectively needs an exact match to the cent.
                            ' Net is tested first, so a line whose net and gross values both match
                            ' counts as net. For example, net price 12.50, quantity 3 and P_11
                            ' equal to 37.50 gives Liczony_Od_Netto.
                            If n > 0 AndAlso Math.Abs(calc_n - vn) < 0.001D Then
                                Return Dokument_Typ_NB_Enum.Liczony_Od_Netto
                            ElseIf b > 0 AndAlso Math.Abs(calc_b - vb) < 0.001D Then
                                Return Dokument_Typ_NB_Enum.Liczony_Od_Brutto
                            ElseIf vn > 0 Or n > 0 Then
                                Return Dokument_Typ_NB_Enum.Liczony_Od_Netto
                            ElseIf vb > 0 Or b > 0 Then
                                Return Dokument_Typ_NB_Enum.Liczony_Od_Brutto
                            Else
                                ' Reached when all four amounts are zero or negative. A line with
                                ' only negative prices therefore yields -1, because every branch
                                ' above needs a value greater than zero.
                                Return -1
                            End If
                        Else
                            ' An empty line list gives -1.
                            Return -1
                        End If
                    Else
                        ' A FaWiersze list that was never assigned also gives -1.
                        Return -1
                    End If
                End Get
            End Property
            ''' <summary>
            ''' Translates the type code in RodzajFaktury into a descriptive label.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ faktury", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public ReadOnly Property Typ_Faktury As String
                Get
                    Select Case RodzajFaktury
                        Case "VAT"
                            Return "Faktura podstawowa"
                        Case "KOR"
                            Return "Faktura korygująca"
                        Case "ZAL"
                            Return "Faktura zaliczkowa"
                        Case "ROZ"
                            Return "Faktura rozliczająca"
                        Case "UPR"
                            Return "Faktura UPR"
                        Case "KOR_ZAL"
                            Return "Faktura korygująca zaliczkę"
                        Case "KOR_ROZ"
                            Return "Faktura rozliczająca korygująca"
                        ' Any unlisted code, and Nothing (which VB Select Case compares as an
                        ' empty string), shows the plain text "VAT". That differs from the longer
                        ' label returned for the code "VAT" itself.
                        Case Else
                            Return "VAT"
                    End Select
                End Get
            End Property

            ''' <summary>
            ''' Nested object kept out of the grid entirely, because the column is locked.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="MetaDne", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public MetaDane As MetaDane_Class
            ''' <summary>
            ''' Unlike most fields, this has no wrap or default-visibility setting, only a header.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Wartosc_XML", DGV_Zablokuj_Pokazanie_Kolumny:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Wartosc_XML As String
            ''' <summary>
            ''' Nested class fields like this one and the Podmiot fields below are shown as columns
            ''' with wrapping, visible by default.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Naglowek", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Naglowek As Naglowek_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot1", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Podmiot1 As Podmiot_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot2", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Podmiot2 As Podmiot_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot3", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Podmiot3 As Podmiot_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PodmiotUpowazniony", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public PodmiotUpowazniony As Podmiot_Class
            ''' <summary>
            ''' Shown with wrap mode, but not marked as visible by default.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Waluta", DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public KodWaluty As String
            ''' <summary>
            ''' Shown with four decimal places and right-aligned, unlike the two-place amount
            ''' columns below.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Kurs waluty", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public KursWalutyZ As Double
            ''' <summary>
            ''' Nullable like the other date fields. Each is shown as yyyy-MM-dd and right-aligned.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wystawienia", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_1_DataWys As Date?
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="miejsce wystawienia", DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_1M_MiejsceWys As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr dokumentu", DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_2_NumerPelny As String
            ''' <summary>
            ''' Has only a header, so it uses whatever defaults the attribute class gives for
            ''' visibility and format.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr dokumentu WZ")> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public WZ As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_6_DataOpe As Date?
            ''' <summary>
            ''' The P_13_x and P_14_x amount fields are Doubles shown with two decimals and
            ''' right-aligned. Some of them, starting with P_13_5, carry no KolejnoscUzyciaPola
            ''' attribute.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_1", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_13_1 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_1", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_1 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_3", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_13_3 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_3", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_3 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_4", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_13_4 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_5", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_5 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_6_1", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_6_1 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_6_2", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_6_2 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_6_3", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_6_3 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_7", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_7 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_8", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_8 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_9", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_9 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_10", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_10 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_11", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_11 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_1W", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_1W As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_2", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_14_2 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_2W", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_2W As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_3W", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_3W As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_4", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_14_4 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_4W", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_14_4W As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_14_5", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_14_5 As Double
            ''' <summary>
            ''' Declared without As, so its type is Object. The attribute asks for a Decimal SQL
            ''' column type.
            ''' </summary>
            <Attribute_Parametry_Struktury(SQL_DataColumn_Typ_Danych:=JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Decimal, DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość brutto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public P_15_WartoscBrutto
            ''' <summary>
            ''' No grid attributes, so this nested object gets no column settings here.
            ''' </summary>
            Public Adnotacje As Adnotacje_Class
            ''' <summary>
            ''' Holds the code that Typ_Faktury translates, such as "KOR" or "ZAL".
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj faktury")> Public RodzajFaktury As String
            ''' <summary>
            ''' Untyped, so it holds any Object.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="FP")> Public FP
            Public DodatkowyOpis As List(Of DodatkowyOpis_Class)
            ''' <summary>
            ''' Source for Tryb_NettoBrutto, which reads only the first item's prices, values and
            ''' quantity.
            ''' </summary>
            Public FaWiersze As List(Of FaWiersz_Class)
            Public Rozliczenie As Rozliczenie_Class
            Public Platnosc As Platnosc_Class
            Public WarunkiTransakcji As WarunkiTransakcji_Class
            ''' <summary>
            ''' This field and TypKorekty below are untyped Object fields with wrapped columns.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Przyczyna korekty", DGV_WrapMode:=True)> Public PrzyczynaKorekty
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ korekty", DGV_WrapMode:=True)> Public TypKorekty
            ''' <summary>
            ''' A list, so one invoice can carry data for more than one corrected invoice.
            ''' </summary>
            Public DaneFaKorygowanej As List(Of DaneFaKorygowanej_Class)
            Public Podmiot1K As Podmiot_Class
            Public Podmiot2K As Podmiot_Class
            ''' <summary>
            ''' Untyped Object, stored separately from the typed OkresFa object on the next line.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Okres faktury korygowanej", DGV_WrapMode:=True)> Public OkresFaKorygowanej
            Public OkresFa As OkresFa_Class
            ''' <summary>
            ''' Formatted like the other P_13 amounts, but declared here among the later fields and
            ''' without a usage-order attribute.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_13_2", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_13_2 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="P_15ZK", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_15ZK As Double
            Public Zamowienie As Zamowienie_Class
            Public FakturaZaliczkowa As FakturaZaliczkowa_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Stopka", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Stopka As Stopka_Class
            ''' <summary>
            ''' Locked out of the grid and not visible by default, though it still carries a usage
            ''' order.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Załącznik", DGV_WrapMode:=True, DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_DomyslnieWidoczna:=False)> <KolejnoscUzyciaPola(Kolejnosc:=1)> Public Zalacznik As Zalacznik_Class

        End Class
    End Class
End Class
