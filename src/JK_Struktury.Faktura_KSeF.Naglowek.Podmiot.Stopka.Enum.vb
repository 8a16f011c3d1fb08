Option Explicit On

Imports FenmeRia.JK_Struktury
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Partial Public Class JK_Struktury

    Partial Public Class JK_Dokumenty_KSeF_Class


        Partial Public Class Faktura_KSeF_Class

            Partial Public Structure FakturaZaliczkowa_Class
                Partial Public Structure Płatnosc_Class
                    Public Zaplacono As Integer
                    ''' <summary>
                    ''' An unset DateTime holds DateTime.MinValue (0001-01-01), not an empty value.
                    ''' The OkresFa dates are nullable and can be Nothing; this one cannot.
                    ''' </summary>
                    Public DataZaplaty As DateTime
                    Public ZnacznikZaplatyCzesciowej As Integer
                    ''' <summary>
                    ''' Płatnosc_Class is a Structure that holds List references. In a new value
                    ''' every list is Nothing, so create it before calling Add. Copying the
                    ''' structure copies only the references, so both copies share the same lists.
                    ''' </summary>
                    Public ZaplataCzesciowa As List(Of ZaplataCzesciowa_Class)
                    Public TerminPlatnosci As List(Of TerminPlatnosci_Class)
                    Public FormaPlatnosci As Integer
                    Public PlatnoscInna As Integer
                    Public OpisPlatnosci As String
                    ''' <summary>
                    ''' A List(Of Structure) hands out copies of its items, so a field cannot be
                    ''' edited in place through the indexer. Copy the item to a local, change it,
                    ''' and assign it back to the same index.
                    ''' </summary>
                    Public RachunekBankowy As List(Of RachunekBankowy_Class)
                    Public RachunekBankowyFaktora As List(Of RachunekBankowyFaktora_Class)
                    Public Skonto As List(Of Skonto_Class)
                    Public LinkDoPlatnosci As String
                    Public IPKSeF As String


                    Partial Public Structure ZaplataCzesciowa_Class
                        ''' <summary>
                        ''' Stored as a Double, so round to 2 decimals when writing, as with the
                        ''' other amounts.
                        ''' </summary>
                        Public KwotaZaplatyCzesciowej As Double 'P_2510
                        Public DataZaplatyCzesciowej As DateTime    'P_2511
                        Public FormaPlatnosci As Integer    'P_2512

                        Public PlatnoscInna As Integer
                        Public OpisPlatnosci As String
                    End Structure

                    Partial Public Structure RachunekBankowy_Class
                        '        Elementy Rachunek Bankowy

                        Public NrRB As String  '                P_2554   AN     0 - *   1    Numer rachunku bankowego. | A - 50
                        Public SWIFT As String  '               P_2555   AN     0 - 1   1    Międzynarodowy system identyfikacji banków, identyfikujący dany bank. | A – {8,11}
                        ''' <summary>
                        ''' An Integer cannot be absent. An unset field reads 0, which is neither 1
                        ''' nor 2.
                        ''' </summary>
                        Public RachunekWlasnyBanku As Integer  ' P_2556   INT    0 - 1   0    Pole przyjmuje wartość:
                        ' 1 - rachunek własny banku, 
                        ' 2 - rachunek banku spółdzielczego, 
                        ' lub nie występuje (brak wartości).
                        Public NazwaBanku As String   '             P_2557   AN     0 - 1   0    Pełna nazwa banku, w którym znajduje się rachunek. | A - 280
                        Public OpisRachunku As String  '            P_2558   AN     0 - 1   0    Opis rachunku bankowego | A - 70

                    End Structure

                    Partial Public Structure RachunekBankowyFaktora_Class
                        '        Elementy Rachunek Bankowy

                        Public NrRB As String  '                P_2554   AN     0 - *   1    Numer rachunku bankowego. | A - 50
                        Public SWIFT As String   '              P_2555   AN     0 - 1   1    Międzynarodowy system identyfikacji banków, identyfikujący dany bank. | A – {8,11}
                        ''' <summary>
                        ''' An unset field reads 0, which is neither 1 nor 2.
                        ''' </summary>
                        Public RachunekWlasnyBanku As Integer   ' P_2556   INT    0 - 1   0    Pole przyjmuje wartość:
                        ' 1 - rachunek własny banku, 
                        ' 2 - rachunek banku spółdzielczego, 
                        ' lub nie występuje (brak wartości).
                        Public NazwaBanku As String   '             P_2557   AN     0 - 1   0    Pełna nazwa banku, w którym znajduje się rachunek. | A - 280
                        Public OpisRachunku As String   '           P_2558   AN     0 - 1   0    Opis rachunku bankowego | A - 70

                    End Structure

                    Partial Public Structure TerminPlatnosci_Class
                        Public Termin As DateTime 'P_6Z, P_2512 | Yes | 0..* | 0..* | AN variable | Termin płatności leasingu jako data w formacie RRRR-MM-DD (gdzie MM to miesiąc, DD to dzień) lub wyrażenie słowne, w szczególności „w dniu wystawienia/otrzymania faktury”, „2 tygodnie po dniu wystawienia/otrzymania __faktury”, „płatne z dołu/góry”. | Pole nie powinno zawierać tekstu „albo lat”.
                        Public TerminOpis As List(Of TerminOpis_Class)
                        Partial Public Structure TerminOpis_Class
                            ''' <summary>
                            ''' An unset Integer is 0, below the listed range of 1..9999.
                            ''' </summary>
                            Public Ilosc As Integer 'Yes | 1..1 | 1..1 | N(1..4) | Ilość | Ilość obejmująca również okres po którego zakończeniu zobowiązany jest dokonać zapłaty. | 1..9999
                            Public Jednostka As String 'Yes | 1..1 | 1..1 | AN variable | Jednostka | Jednostka okresu ujętego w polu [25.2] oraz [25.3]. Wartości typu: rok, lata, rok(a) itp. 
                            Public ZdarzeniePoczatkowe As String 'Yes | 1..1 | 1..1 | AN variable | Zdarzenie stanowiące początek biegu terminu zapłaty | jw. | jednakże nie typu: „lat”, „rok” 
                        End Structure

                    End Structure

                    Partial Public Structure Skonto_Class
                        Public WarunkiSkonta As String 'Yes | 1..1 | 1..1 | AN(1..4) | Warunki (zasady) skonta | string(1..4) | 'xxxx'
                        ''' <summary>
                        ''' Kept as a String, so the text goes out exactly as stored. The dot as
                        ''' decimal separator and the 0.00 to 99999.99 range apply to that text
                        ''' itself.
                        ''' </summary>
                        Public WysokoscSkonta As String 'Yes | 1..1 | 1..1 | N(1..5,..99) | Wysokość skonta | Liczba dziesiętna z wartością możliwą do prawidłowego wyrażenia w typie decimal o wartościach od 0.00 do 99999.99, precyzja 2, separator dziesiętny - kropka (.) Pole nie powinno zawierać spacji oraz znaków rozdzielających poszczególne rzędy wartości.
                    End Structure

                End Structure

                Partial Public Structure Rozliczenie_Class
                    Public Obciazenia As Obciazenia_Class
                    Public SumaObciazen As Double
                    Public SumaOdliczen As Double
                    Public DoZaplaty As Double
                    Public DoRozliczenia As Double
                    Partial Public Structure Obciazenia_Class
                        ''' <summary>
                        ''' Double has no exact cents (0.10 is stored as a binary approximation), so
                        ''' round to 2 decimals whenever the amount is written out.
                        ''' </summary>
                        Public Kwota As Double 'Yes | 1..1 | 1..1 | DE(1..19,-2..2) | Kwota | Kwota wyrażona jako liczba bez spacji i wszelkich innych znaków rozdzielających, bez znaków + i -, precyzja 2 miejsca po przecinku z separatorem dziesiętnym (,). | 0.00-99999999999999999.00
                        Public Powod As String 'Yes | 1..1 | 1..1 | AN(1..256) | Powód | jw. | [object Object]
                    End Structure

                    Partial Public Structure Odliczeniaa_Class
                        ''' <summary>
                        ''' Same as Obciazenia_Class.Kwota: round to 2 decimals when writing.
                        ''' </summary>
                        Public Kwota As Double 'Yes | 1..1 | 1..1 | DE(1..19,-2..2) | Kwota | Kwota wyrażona jako liczba bez spacji i wszelkich innych znaków rozdzielających, bez znaków + i -, precyzja 2 miejsca po przecinku z separatorem dziesiętnym (,). | 0.00-99999999999999999.00
                        Public Powod As String 'Yes | 1..1 | 1..1 | AN(1..256) | Powód | jw. | [object Object]
                    End Structure
                End Structure


                Partial Public Structure WarunkiTransakcji_Class
                    Public Umowy As List(Of Umowy_Class)
                    Partial Public Structure Umowy_Class
                        Public DataUmowy As DateTime 'DataUmowy | YesAN, -      | P_6R      | Yes    | N   | 1..1 | 1..1 | AN(1..10) | Data umowy kredytu | Data w formacie RRRR-MM-DD (gdzie MM to miesiąc, DD to dzień). | [object Object]
                        Public NrUmowy As String 'NrUmowy  | YesN, -      | P_2551    | Yes    | N   | 1..1 | 1..1 | AN(1..80) | Numer umowy leasingu | jw. | [object Object]
                    End Structure
                    Public Zamowienia As List(Of Zamowienia_Class)
                    Partial Public Structure Zamowienia_Class
                        Public DataZamowienia As DateTime 'DataZamowienia  | YesAN, -      | P_2552    | Yes    | N   | 1..1 | 1..1 | AN(1..80) | Data zamówienia | jw. | [object Object]
                        Public NrZamowienia As String 'NrZamowienia | YesAN, -      | P_2553    | Yes    | N   | 1..1 | 1..1 | AN(1..80) | Numer zamówienia | Pole nie powinno zawierać tekstu „z dnia __”. | [object Object]
                    End Structure
                    Public NRPartiiTowaru As List(Of NRPartiiTowaru_Class) '0..* | Yes
                    Partial Public Structure NRPartiiTowaru_Class
                        Public xxxxx
                    End Structure
                    Public WarunkiDostawy As String 'WarunkiDostawy | YesAN, -      | P_2553    | Yes    | N   | 1..1 | 0..1 | AN(1..50) | Warunki dostawy | Przez warunki dostawy należy rozumieć informację zawartą w polach: [13.2] INCOTERMS lub [13.3] INCOTERMS inne. | [object Object]
                    Public Transport As List(Of Transport_Class)
                    Partial Public Structure Transport_Class
                        Public xxxxx
                    End Structure
                    Public PodmiotPosredniczacy As Integer
                End Structure

                Partial Public Structure ZaliczkaCzesciowa_Class
                    Public P_6Z
                    Public P_15Z
                    Public KursWalutyZW
                End Structure

            End Structure

            ''' <summary>
            ''' Values are not contiguous: Do_Archiwum is 99. Do not treat the members as a 0..n
            ''' range or step through them by adding 1. An unset value is 0, which is
            ''' Niezaklasyfikowany.
            ''' </summary>
            Public Enum OPT_Kwalifikacja_Dokumentu_Enum
                Niezaklasyfikowany = 0
                Do_rejestru_VAT = 1
                Do_Handlu = 2
                Do_Archiwum = 99
            End Enum

            Public Structure OkresFa_Class
                ''' <summary>
                ''' Nullable, so either end of the period can be Nothing.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="od", DGV_Display_Format:="yyyy-MM-dd")>
                Public P_6_Od As DateTime?  'Yes | 1..1 | 1..1 | Yes | N | 1..1 | 1..1 | AN(1..10) | Data początkowa | P_6_Od | Data w formacie RRRR-MM-DD (gdzie MM to miesiąc, DD to dzień). 

                <Attribute_Parametry_Struktury(DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="do", DGV_Display_Format:="yyyy-MM-dd")>
                Public P_6_Do As DateTime?  'Yes | 1..1 | 1..1 | Yes | N | 1..1 | 1..1 | AN(1..10) | Data końcowa | P_6_Do | Data w formacie RRRR-MM-DD (gdzie MM to miesiąc, DD to dzień). | [object Object]
            End Structure

            ''' <summary>
            ''' A zero-initialized value reads as Dokument_KSeF, so an origin that was never set
            ''' cannot be told apart from KSeF.
            ''' </summary>
            Public Enum Pochodzenie_Dokumentu_Enum
                Dokument_KSeF = 0
                Plik_XML_KSeF = 1
                Plik_XML_Optima = 2
                Plik_XML_Optima_Offline = 3
                Dokument_HA_Optima = 4
                Dokument_Optima_KSeF = 5
            End Enum

            Partial Public Structure WarunkiTransakcji_Class
                Public Zamowienia As Zamowienia_Class
                Partial Public Structure Zamowienia_Class
                    ''' <summary>
                    ''' With no As clause DataZamowienia and NrZamowienia are Object. The grid
                    ''' attributes do not fix a type.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="Data zamówienia")>
                    Public DataZamowienia
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr zamówienia")>
                    Public NrZamowienia
                End Structure
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr partii towaru")>
                Public NrPartiiTowaru
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Warunki dostawy", DGV_WrapMode:=True)>
                Public WarunkiDostawy
                Public Transport As Transport_Class
                Partial Public Structure Transport_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj transportu", DGV_WrapMode:=True)>
                    Public RodzajTransportu
                    ''' <summary>
                    ''' Przewoznik is a class reference inside a Structure. It starts as Nothing,
                    ''' and copies of Transport_Class share the same Podmiot_Class instance.
                    ''' </summary>
                    Public Przewoznik As Podmiot_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis ładunku", DGV_WrapMode:=True)>
                    Public OpisLadunku
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM opakowania")>
                    Public JednostkaOpakowania
                    Public WysylkaZ As WysylkaZ_Class
                    Partial Public Structure WysylkaZ_Class
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod kraju")>
                        Public KodKraju
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 1 wiersz", DGV_WrapMode:=True)>
                        Public AdresL1
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 2 wiersz", DGV_WrapMode:=True)>
                        Public AdresL2
                    End Structure
                    Public WysylkaDo As WysylkaDo_Class
                    Partial Public Structure WysylkaDo_Class
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod kraju")>
                        Public KodKraju
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 1 wiersz", DGV_WrapMode:=True)>
                        Public AdresL1
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 2 wiersz", DGV_WrapMode:=True)>
                        Public AdresL2
                    End Structure
                End Structure

            End Structure

        End Class

        Partial Public Class Naglowek_Class
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod formularza", DGV_WrapMode:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public KodFormularza As String

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Wariant formularza", DGV_WrapMode:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public WariantFormularza As String

            ''' <summary>
            ''' Held as a String, not a DateTime, so no date parsing or date formatting happens on
            ''' this field.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wytworzenia formularza")>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public DataWytworzeniaFa As String


            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="System info", DGV_WrapMode:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public SystemInfo As String


        End Class

        Partial Public Class Podmiot_Class


            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Prefiks Podatnika", DGV_WrapMode:=True)>
            Public PrefiksPodatnika As String
            Partial Public Structure DaneIdentyfikacyjne_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NIP")>
                Public NIP As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa", DGV_WrapMode:=True)>
                Public Nazwa As String


                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod UE", DGV_WrapMode:=True)>
                Public KodUE As String  'jako code z KodyUE lub SŁONIKAsp
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr Vat UE", DGV_WrapMode:=True)>
                Public NrVatUE As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod Kraju", DGV_WrapMode:=True)>
                Public KodKraju As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NrID", DGV_WrapMode:=True)>
                Public NrID As String  'jako code z Kraj
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="BrakID", DGV_WrapMode:=True)>
                Public BrakID As String  'czy występuje?
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="IDWew", DGV_WrapMode:=True)>
                Public IDWew As String

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NIP Pelny", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public ReadOnly Property NIP_Pelny As String
                    Get
                        ' KodUE wins over KodKraju. A prefix that is Nothing, empty or only spaces
                        ' counts as absent. The prefix is joined as stored, without trimming.
                        ' Example: KodUE "DE" and NIP "123456789" give "DE123456789". With no
                        ' prefix the bare NIP is returned, and that may be Nothing.
                        If Not IsNothing(KodUE) AndAlso KodUE.Trim <> "" Then
                            Return KodUE + NIP
                        ElseIf Not IsNothing(KodKraju) AndAlso KodKraju.Trim <> "" Then
                            Return KodKraju + NIP
                        Else
                            Return NIP
                        End If
                    End Get
                End Property

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NIP Kraj", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public ReadOnly Property NIP_Kraj As String
                    Get
                        ' Uses the same precedence as NIP_Pelny, so change both together. With no
                        ' prefix this returns "" rather than Nothing.
                        If Not IsNothing(KodUE) AndAlso KodUE.Trim <> "" Then
                            Return KodUE
                        ElseIf Not IsNothing(KodKraju) AndAlso KodKraju.Trim <> "" Then
                            Return KodKraju
                        Else
                            Return ""
                        End If
                    End Get
                End Property
            End Structure

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NrEORI", DGV_WrapMode:=True)>
            Public NrEORI As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NrKlienta", DGV_WrapMode:=True)>
            Public NrKlienta As String
            ''' <summary>
            ''' DaneIdentyfikacyjne and the address parts are Structures held as fields of a class.
            ''' Their members can be set in place through a Podmiot_Class instance, but reading one
            ''' into a variable gives a copy.
            ''' </summary>
            Public DaneIdentyfikacyjne As DaneIdentyfikacyjne_Class
            Public Adres As Adres_Class
            Public AdresKoresp As AdresKoresp_Class
            Public DaneKontaktowe As DaneKontaktowe_Class
            Partial Public Structure AdresKoresp_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="KodKraju", DGV_WrapMode:=True)>
                Public KodKraju As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="AdresL1", DGV_WrapMode:=True)>
                Public AdresL1 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="AdresL2", DGV_WrapMode:=True)>
                Public AdresL2 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GLN")>
                Public GLN As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Email", DGV_WrapMode:=True)>
                Public Email As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Telefon", DGV_WrapMode:=True)>
                Public Telefon As String
            End Structure

            Partial Public Structure Adres_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod kraju")>
                Public KodKraju As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 1 wiersz", DGV_WrapMode:=True)>
                Public AdresL1 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Adres 2 wiersz", DGV_WrapMode:=True)>
                Public AdresL2 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GLN")>
                Public GLN As String
            End Structure


            Partial Public Structure DaneKontaktowe_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Email", DGV_WrapMode:=True)>
                Public Email As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Telefon", DGV_WrapMode:=True)>
                Public Telefon As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="EmailPU", DGV_WrapMode:=True)>
                Public EmailPU As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="TelefonPU", DGV_WrapMode:=True)>
                Public TelefonPU As String
            End Structure


            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StatusInfoPodatnika", DGV_WrapMode:=True)>
            Public StatusInfoPodatnika As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rola", DGV_WrapMode:=True)>
            Public Rola As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="RolaInna", DGV_WrapMode:=True)>
            Public RolaInna As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="RolaPU", DGV_WrapMode:=True)>
            Public RolaPU As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="OpisRoli", DGV_WrapMode:=True)>
            Public OpisRoli As String

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Udział", DGV_WrapMode:=True)>
            Public Udzial As String
            ''' <summary>
            ''' The numeric format "### ### ##0" only takes effect on numeric values. This field is
            ''' a String, so it is shown exactly as stored.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="ID nabywcy", DGV_Display_Format:="### ### ##0", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
            Public IDNabywcy As String
            ''' <summary>
            ''' With no As clause, JST and GV are Object. They accept any value and must be cast
            ''' when read.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JST", DGV_WrapMode:=True)>
            Public JST
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GV", DGV_WrapMode:=True)>
            Public GV

        End Class

        Partial Public Class Stopka_Class
            Public Informacje As Informacje_Class
            Public Rejestry As Rejestry_Class
            Partial Public Structure Informacje_Class
                ''' <summary>
                ''' With no As clause this field is Object, so cast it when reading.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Stopka faktury", DGV_WrapMode:=True)>
                Public StopkaFaktury
            End Structure

            Partial Public Structure Rejestry_Class
                ''' <summary>
                ''' With no As clause these fields are Object, so cast them when reading.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PelnaNazwa")>
                Public PelnaNazwa
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="KRS")>
                Public KRS
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="REGON")>
                Public REGON
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="BDO")>
                Public BDO
            End Structure
        End Class
    End Class

    Public Enum Dokument_Typ_NB_Enum
        ''' <summary>
        ''' Brutto is 2, netto is 1, and there is no 0 member. A field of this type that is never
        ''' set holds 0, which matches neither.
        ''' </summary>
        <AttributeOpis(Opis:="Dokument liczony od brutto")>
        Liczony_Od_Brutto = 2
        <AttributeOpis(Opis:="Dokument liczony od netto")>
        Liczony_Od_Netto = 1
    End Enum

    ''' <summary>
    ''' Guid defaults to Guid.Empty, and Typ defaults to 0, which is not a member of
    ''' JPK_Kod_Typ_Enum.
    ''' </summary>
    Public Structure JPK_Kod_Class
        Public Guid As System.Guid
        Public Kod As String
        Public Typ As JPK_Kod_Typ_Enum

        Public Enum JPK_Kod_Typ_Enum
            Procedura = 1
            GTU = 2
            Typ_Dokumentu = 3
        End Enum
    End Structure

    ''' <summary>
    ''' Atrybuty is Object, so readers must cast it to whatever was stored. IsClass and IsList are
    ''' separate flags that this structure does not keep in step with type.
    ''' </summary>
    Public Structure Parametry_Struktury
        Public fieldName As String
        Public typName As String
        Public typFullName As String
        Public type As Type
        Public IsClass As Boolean
        Public IsList As Boolean
        Public Atrybuty As Object
    End Structure

    ''' <summary>
    ''' An unset value is 0, which is Krajowa. The text shown for each kind comes from
    ''' AttributeOpis, not from the member name.
    ''' </summary>
    Public Enum RodzajTransakcji_Enum
        <AttributeOpis(Opis:="Krajowa")>
        Krajowa = 0
        <AttributeOpis(Opis:="Eksport / Import")>
        Eksport_Import = 1
        <AttributeOpis(Opis:="Eksport - zwrot VAT")>
        Eksport_zwrotVAT = 2
        <AttributeOpis(Opis:="Dostawa / Nabycie wewnątrzwspólnotowa")>
        Dostawa_NabycieWewnatrzwspolnotowa = 3
        <AttributeOpis(Opis:="Dostawa / Nabycie - Wewnątrzunijna Trójstrona")>
        Dostawa_NabycieWewnatrzunijnaTrojstrona = 4
        <AttributeOpis(Opis:="Krajowa - podatnikiem jest nabywca")>
        Krajowa_PodatnikiemJestNabywca = 5
        <AttributeOpis(Opis:="Dostawa Poza Terytorium Kraju")>
        DostawaPozaTerytoriumKraju = 6
        <AttributeOpis(Opis:="Poza Terytorium Kraju (stawka NP)")>
        PozaTerytoriumKraju_stawka_NP = 7
        <AttributeOpis(Opis:="Wewnątrzunijny podatnikiem jest nabywca")>
        wewnątrzunijny_podatnikiem_jest_nabywca = 8
        <AttributeOpis(Opis:="Pozaunijny podatnikiem jest nabywca")>
        pozaunijny_podatnikiem_jest_nabywca = 9

        <AttributeOpis(Opis:="Procedura OSS")>
        Procedura_OSS = 10
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default 0 is not a named flag. The same holds for
    ''' _Rodzaje_Dokumentow and JPK_Kod_Typ_Enum.
    ''' </summary>
    Public Enum StawkaVAT_Flaga_Enum
        [Zwolniona] = 1
        [Opodatkowana] = 2
        [Zanizona] = 3
        [Nie_podlega] = 4
        ''' <summary>
        ''' The marker of a field not filled in yet (-Integer.MaxValue, as for the other
        ''' unset numbers of a line item).
        ''' </summary>
        [Nie_przypisano_wartosc_aktualnie] = -2147483647
    End Enum

    Public Enum _Rodzaje_Dokumentow
        [Handlowe] = 1
        [Magazynowe] = 2
        [KasoweBankowe] = 3
    End Enum


    ''' <summary>
    ''' Nie is 0, so an unset value reads as Nie.
    ''' </summary>
    Public Enum _Tak_Nie
        Tak = 1
        Nie = 0
    End Enum

End Class
