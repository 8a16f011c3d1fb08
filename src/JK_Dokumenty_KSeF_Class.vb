' Holds the data for an invoice: its line items, settlement, payment, order, attachment blocks,
' corrected-invoice references and advance-invoice section, all as nested types with public
' fields. Most fields carry attribute arguments for a grid column: header text, format string,
' wrap mode, default visibility and cell alignment. Collections begin as Nothing and are created
' on first use by the *_Add helpers. Some helpers also give an entry a new GUID when its GUID is
' Guid.Empty. Apart from FaWiersz_Class, every type is a Structure, so a helper changes only the
' variable or field it is called on, and a call on a list element or other temporary copy is lost.
' Fields declared without an As clause are typed Object.
Imports System.Windows.Forms

Partial Public Class JK_Struktury

    Public Partial Class JK_Dokumenty_KSeF_Class

        Public Partial Class Faktura_KSeF_Class
            ''' <summary>
            ''' A Class, not a Structure, so a row taken from a List(Of FaWiersz_Class) is the
            ''' stored row itself, and changing it changes the list entry. Use Clone to get an
            ''' independent row.
            ''' </summary>
            Public Class FaWiersz_Class
                Implements ICloneable

                ''' <summary>
                ''' Starts as Guid.Empty. Unlike the structure helpers below, nothing in this class
                ''' assigns a fresh value, so a row keeps Empty until a caller sets one.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid

                ''' <summary>
                ''' Each category code field is marked visible by default, while its _Opis companion
                ''' below is marked hidden (DGV_DomyslnieWidoczna False). The grid therefore starts
                ''' with the codes shown and the descriptions off.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria pozycji", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_KategoriaPoz As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria pozycji opis", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_KategoriaPoz_Opis As String

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria pozycji 2", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_KategoriaPoz2 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Kategoria pozycji 2 opis", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_KategoriaPoz2_Opis As String

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="(O!) Opis pozycji", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public OPT_Poz_Opis As String

                ''' <summary>
                ''' Has no As clause, so it is Object and can hold a number or text. For a numeric
                ''' value, the two trailing 0 placeholders force at least two digits, so 7 is shown
                ''' with a leading zero.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##00", DGV_ColumnHeaderText:="Lp", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public NrWierszaFa
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="UU_ID")> Public UU_ID
                ''' <summary>
                ''' Nullable: Nothing means no operation date was given. Check HasValue before
                ''' reading Value, or an InvalidOperationException is thrown.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_Display_Format:="yyyy-MM-dd", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_6A_DataOpe As Nullable(Of Date)
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa towaru", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> Public P_7_TwrNazwa As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Indeks")> Public Indeks_TwrKod As String
                ''' <summary>
                ''' GTIN through P_8A_JM are Object fields that get only a header text, with no
                ''' format, alignment or visibility argument.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GTIN")> Public GTIN
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PKWiU")> Public PKWiU
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod CN")> Public CN
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PKOB")> Public PKOB
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM")> Public P_8A_JM
                ''' <summary>
                ''' Quantities, prices and amounts are Double, so decimal fractions are not exact;
                ''' for example, 0.1 + 0.2 is not exactly 0.3. The four-decimal format rounds only
                ''' what is displayed, and the stored value keeps its full binary precision.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Ilość", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_8B_Ilosc As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Cena netto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_9A_CenaNetto As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Cena brutto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_9B_CenaBrutto As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Rabat razem", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_10_WartoscRabatow As Double
                ''' <summary>
                ''' Net, gross and VAT values are independent fields, and nothing here derives one
                ''' from another. Setting netto 100 and VAT 23 leaves P_11A_WartoscBrutto at 0 until
                ''' it is assigned 123 separately.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Wartość netto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_11_Wartosc_Netto As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Wartość brutto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_11A_WartoscBrutto As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Wartość VAT", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_11Vat_WartoscVAT As Double
                ''' <summary>
                ''' The rate is a String, not a number, so non-numeric rate codes can be stored. It
                ''' is right-aligned like the numeric columns, but it has no format string.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Stawka VAT", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_12_Stawka_VAT As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_12_XII", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_12_XII
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_12_Zal_15", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_12_Zal_15
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Kwota akcyzy", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public KwotaAkcyzy As Double
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod GTU")> Public GTU
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Procedura JPK")> Public Procedura_JPKProcedura
                ''' <summary>
                ''' A per-row exchange rate, stored alongside the amounts. No amount field here is
                ''' converted by it.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Kurs waluty", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public KursWaluty As Double
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StanPrzed")> Public StanPrzed

                ''' <summary>
                ''' MemberwiseClone makes a shallow copy of every field. A row with P_8B_Ilosc 2
                ''' cloned and then set to 3 leaves the original at 2. The clone keeps the same
                ''' GUID, so two rows share one identifier unless the caller assigns a new one.
                ''' Object fields holding reference types point at the same instances in both rows.
                ''' </summary>
                Public Function Clone() As Object Implements ICloneable.Clone
                    Return MemberwiseClone()
                End Function
            End Class



            ''' <summary>
            ''' A Structure, so assignment copies its fields. The Odliczenia list reference is
            ''' shared between copies only once the list exists. If a copy is made while the list is
            ''' still Nothing, an add on either side creates a list that the other never sees.
            ''' </summary>
            Public Structure Rozliczenie_Class
                Public Odliczenia As List(Of Odliczenia_Class)
                ''' <summary>
                ''' SumaOdliczen, DoZaplaty and SumaObciazen are stored values, not computed ones.
                ''' Adding deductions of 100 and 50 through Odliczenia_AddNew leaves SumaOdliczen at
                ''' whatever it held, 0 by default, until a caller sets it to 150.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma odliczeń", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public SumaOdliczen As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Do zapłaty", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public DoZaplaty As Double
                ''' <summary>
                ''' A single String, unlike the Odliczenia list, with its own separately stored
                ''' total in SumaObciazen.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Obciazenia", DGV_WrapMode:=True)> Public Obciazenia As String
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma Obciazen", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public SumaObciazen As Double

                ''' <summary>
                ''' Call this on a variable or field that is kept, not on a value returned from a
                ''' list or property. Otherwise the list it creates lazily lives only in a temporary
                ''' copy.
                ''' </summary>
                Public Sub Odliczenia_AddNew(_Odliczenia As Odliczenia_Class)
                    If IsNothing(Me.Odliczenia) Then Me.Odliczenia = New List(Of Odliczenia_Class)

                    ' The argument is a Structure passed ByVal, so the new GUID goes into the
                    ' local copy that is added. The list entry gets the GUID, but the caller's
                    ' variable still holds Guid.Empty. Passing that same variable twice yields two
                    ' entries with different GUIDs. A non-empty GUID is kept as given, so passing
                    ' one entry twice stores the same GUID twice.
                    If _Odliczenia.GUID = Guid.Empty Then _Odliczenia.GUID = Guid.NewGuid
                    ' Appended in call order, with no duplicate check and no update of
                    ' SumaOdliczen.
                    Me.Odliczenia.Add(_Odliczenia)
                End Sub

                ''' <summary>
                ''' Because this is a Structure, a list element cannot be changed in place; Visual
                ''' Basic rejects assigning to a field of list(i). Copy the element out, change it,
                ''' and assign it back to list(i).
                ''' </summary>
                Public Structure Odliczenia_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)>
                    <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Kwota", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public Kwota As Double
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Powód", DGV_WrapMode:=True)> Public Powod As String
                End Structure
            End Structure


            ''' <summary>
            ''' Zaplacono, FormaPlatnosci, PlatnoscInna and OpisPlatnosci are Object fields, so
            ''' flags, codes and text all fit without conversion.
            ''' </summary>
            Public Structure Platnosc_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Zapłacono", DGV_WrapMode:=True)> Public Zaplacono
                ''' <summary>
                ''' Nothing means no payment date. Unlike DataZaplatyCzesciowej below, it can tell
                ''' "not set" apart from a real date.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data zapłaty", DGV_Display_Format:="yyyy-MM-dd", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public DataZaplaty As Nullable(Of Date)
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma płatności", DGV_WrapMode:=True)> Public FormaPlatnosci
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma płatności inna", DGV_WrapMode:=True)> Public PlatnoscInna
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma płatności inna - opis", DGV_WrapMode:=True)> Public OpisPlatnosci
                ''' <summary>
                ''' Created lazily by TerminPlatnosci_Add. It stays Nothing for a payment with no
                ''' due dates, so readers must check for Nothing before enumerating it.
                ''' </summary>
                Public TerminyPlatnosci As List(Of TerminPlatnosci_Class)
                ''' <summary>
                ''' RachunekBankowyFaktora, RachunekBankowy and ZaplataCzesciowa are embedded
                ''' structures, so each is always present, never Nothing, with its Object fields
                ''' Nothing until set. Only one of each is held per payment.
                ''' </summary>
                Public RachunekBankowyFaktora As RachunekBankowyFaktora_Class
                Public RachunekBankowy As RachunekBankowy_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Znacznik zapłaty częściowej")> Public ZnacznikZaplatyCzesciowej
                Public ZaplataCzesciowa As ZaplataCzesciowa_Class

                ''' <summary>
                ''' Same pattern as Odliczenia_AddNew: the list is created on first call, an Empty
                ''' GUID is replaced in the added copy only, and entries keep call order.
                ''' </summary>
                Public Sub TerminPlatnosci_Add(_TerminPlatnosci As TerminPlatnosci_Class)
                    If IsNothing(Me.TerminyPlatnosci) Then Me.TerminyPlatnosci = New List(Of TerminPlatnosci_Class)

                    If _TerminPlatnosci.GUID = Guid.Empty Then _TerminPlatnosci.GUID = Guid.NewGuid
                    Me.TerminyPlatnosci.Add(_TerminPlatnosci)
                End Sub

                ''' <summary>
                ''' Identical to RachunekBankowy_Class except for the extra RachunekWlasnyBanku
                ''' field. The two are distinct types, so one cannot be assigned to the other
                ''' without copying field by field.
                ''' </summary>
                Public Structure RachunekBankowyFaktora_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rachunek własny banku", DGV_WrapMode:=True)> Public RachunekWlasnyBanku
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr rach.bank.", DGV_WrapMode:=True)> Public NrRB
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa banku", DGV_WrapMode:=True)> Public NazwaBanku
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis rachunku", DGV_WrapMode:=True)> Public OpisRachunku
                End Structure

                Public Structure RachunekBankowy_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr rach.bank.", DGV_WrapMode:=True)> Public NrRB
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa banku", DGV_WrapMode:=True)> Public NazwaBanku
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis rachunku", DGV_WrapMode:=True)> Public OpisRachunku
                End Structure

                Public Structure TerminPlatnosci_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)>
                    <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid

                    ''' <summary>
                    ''' Termin is Object with no date format string, unlike the Nullable date
                    ''' fields, so its display depends on whatever value type is stored.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Termin", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public Termin
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Termin opis", DGV_WrapMode:=True)> Public TerminOpis
                End Structure

                Public Structure ZaplataCzesciowa_Class
                    ''' <summary>
                    ''' The amount is Object, so the two-decimal format takes effect only when a
                    ''' numeric value is stored in it.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Kwota zapłaty częściowej", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public KwotaZaplatyCzesciowej
                    ''' <summary>
                    ''' Not Nullable, so an unset value is the default Date, Date.MinValue, rather
                    ''' than Nothing. A "not set" check must compare against that value.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data zapłaty częściowej", DGV_Display_Format:="yyyy-MM-dd", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public DataZaplatyCzesciowej As Date
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma Platnosci")> Public FormaPlatnosci
                End Structure
            End Structure


            Public Structure Zamowienie_Class
                ''' <summary>
                ''' Stored separately from the rows; adding rows through ZamowienieWiersz_Add does
                ''' not change it.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość zamówienia", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public WartoscZamowienia
                Public ZamowienieWiersz As List(Of ZamowienieWiersz_Class)

                ''' <summary>
                ''' Unlike the Odliczenia and TerminPlatnosci helpers, this assigns no GUID, because
                ''' ZamowienieWiersz_Class has no GUID field. Rows are identified only by their list
                ''' position and their own fields.
                ''' </summary>
                Public Sub ZamowienieWiersz_Add(_ZamowienieWiersz As ZamowienieWiersz_Class)
                    If IsNothing(Me.ZamowienieWiersz) Then Me.ZamowienieWiersz = New List(Of ZamowienieWiersz_Class)
                    Me.ZamowienieWiersz.Add(_ZamowienieWiersz)
                End Sub

                Public Structure ZamowienieWiersz_Class
                    ''' <summary>
                    ''' Uses the two-decimal amount format, so a numeric row number such as 3 is
                    ''' shown with two decimal places. This differs from the integer-style Lp format
                    ''' in FaWiersz_Class.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Lp", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public NrWierszaZam
                    ''' <summary>
                    ''' UU_IDZ and StanPrzedZ have no display attribute, unlike the other fields of
                    ''' this row.
                    ''' </summary>
                    Public UU_IDZ
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa towaru", DGV_WrapMode:=True)> Public P_7Z_TwrNazwa
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM")> Public P_8AZ_JM
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Ilość", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_8BZ_Ilosc
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Cena", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_9AZ_Cena
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość netto", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_11NettoZ
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość VAT", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_11VatZ
                    ''' <summary>
                    ''' Here the rate gets a numeric format, whereas FaWiersz_Class stores its rate
                    ''' as a String.
                    ''' </summary>
                    <Attribute_Parametry_Struktury(DGV_Display_Format:="##0.00", DGV_ColumnHeaderText:="Stawka VAT", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> Public P_12Z_Stawka
                    Public StanPrzedZ
                End Structure
            End Structure


            Public Structure Zalacznik_Class
                ''' <summary>
                ''' Blocks keep the order in which BlokDanych_Add was called.
                ''' </summary>
                Public Zalacznik As List(Of BlokDanych_Class)
                Public Sub BlokDanych_Add(_BlokDanych As BlokDanych_Class)
                    If IsNothing(Me.Zalacznik) Then Me.Zalacznik = New List(Of BlokDanych_Class)
                    Me.Zalacznik.Add(_BlokDanych)
                End Sub
            End Structure
            Public Structure BlokDanych_Class
                ''' <summary>
                ''' ZNaglowek is a single Object, while metadata, text and tables are lists.
                ''' </summary>
                Public ZNaglowek
                Public MetaDane As List(Of MetaDane_Class)
                ''' <summary>
                ''' Tekst has no lazy-creating helper, so it stays Nothing until a caller assigns a
                ''' list itself.
                ''' </summary>
                Public Tekst As List(Of Akapit_Class)
                Public Tabela As List(Of Tabela_Class)


                Public Sub MetaDane_Add(_MetaDane As MetaDane_Class)
                    If IsNothing(Me.MetaDane) Then Me.MetaDane = New List(Of MetaDane_Class)
                    Me.MetaDane.Add(_MetaDane)
                End Sub
                Public Sub Tabela_Add(_Tabela As Tabela_Class)
                    If IsNothing(Me.Tabela) Then Me.Tabela = New List(Of Tabela_Class)
                    Me.Tabela.Add(_Tabela)
                End Sub

                ''' <summary>
                ''' A table keeps column headers in TNaglowek.Kol, rows in Wiersz and summary cells
                ''' in Suma. Each row and each sum is one string. Nothing ties the number of rows or
                ''' sums to the number of columns.
                ''' </summary>
                Public Structure Tabela_Class
                    Public TMetaDane As List(Of TMetaDane_Class)
                    Public Opis As String
                    ''' <summary>
                    ''' An embedded structure. t.TNaglowek.Kol_Add(k) on a local Tabela_Class
                    ''' variable t changes t, but the same call made through a list element acts on
                    ''' a temporary copy. Finish the header before adding the table with Tabela_Add.
                    ''' </summary>
                    Public TNaglowek As TNaglowek_Class
                    Public Wiersz As List(Of WKom_Class)
                    Public Suma As List(Of SKom_Class)


                    ''' <summary>
                    ''' TMetaDane_Add, WKom_Add and Suma_Add each create their list on first call
                    ''' and append in call order. Duplicate keys or rows are kept.
                    ''' </summary>
                    Public Sub TMetaDane_Add(_TMetaDane As TMetaDane_Class)
                        If IsNothing(Me.TMetaDane) Then Me.TMetaDane = New List(Of TMetaDane_Class)
                        Me.TMetaDane.Add(_TMetaDane)
                    End Sub
                    Public Sub WKom_Add(_WKom As WKom_Class)
                        If IsNothing(Me.Wiersz) Then Me.Wiersz = New List(Of WKom_Class)
                        Me.Wiersz.Add(_WKom)
                    End Sub
                    Public Sub Suma_Add(_Suma As SKom_Class)
                        If IsNothing(Me.Suma) Then Me.Suma = New List(Of SKom_Class)
                        Me.Suma.Add(_Suma)
                    End Sub
                    Public Structure TNaglowek_Class
                        Public Kol As List(Of Kol_Class)


                        Public Sub Kol_Add(_Kol As Kol_Class)
                            If IsNothing(Me.Kol) Then Me.Kol = New List(Of Kol_Class)
                            Me.Kol.Add(_Kol)
                        End Sub
                        ''' <summary>
                        ''' Typ and NKom are plain strings, with no check of allowed values.
                        ''' </summary>
                        Public Structure Kol_Class
                            Public Typ As String
                            Public NKom As String
                        End Structure
                    End Structure
                    Public Structure WKom_Class
                        Public WKom As String
                    End Structure
                    Public Structure SKom_Class
                        Public SKom As String
                    End Structure
                    ''' <summary>
                    ''' Key and value pairs, stored in a list rather than a dictionary, so a key may
                    ''' repeat and lookups must scan the list.
                    ''' </summary>
                    Public Structure TMetaDane_Class
                        Public TKlucz As String
                        Public TWartosc As String
                    End Structure
                End Structure


                Public Structure Akapit_Class
                    Public Akapit As String
                End Structure
                ''' <summary>
                ''' Block-level key and value pairs with the same list semantics as TMetaDane_Class.
                ''' </summary>
                Public Structure MetaDane_Class
                    Public ZKlucz As String
                    Public ZWartosc As String
                End Structure
            End Structure


            ''' <summary>
            ''' This file has no add helper for this type, so its GUID stays Guid.Empty unless the
            ''' caller sets it.
            ''' </summary>
            Public Structure DaneFaKorygowanej_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid

                ''' <summary>
                ''' The only field in the file that also supplies DGV_ToolTipText in addition to the
                ''' header text.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wyst. fa korygowanej", DGV_Display_Format:="yyyy-MM-dd", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ToolTipText:="Data wystawienia faktury korygowanej")> Public DataWystFaKorygowanej As Nullable(Of Date)
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr faktury korygowanej")> Public NrFaKorygowanej As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr KSeF", DGV_WrapMode:=True)> Public NrKSeF As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr KSeF faktury korygowanej", DGV_WrapMode:=True)> Public NrKSeFFaKorygowanej As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="NrKSeFN", DGV_WrapMode:=True)> Public NrKSeFN As String
            End Structure


            Public Structure DodatkowyOpis_Class
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_WrapMode:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)> Public GUID As Guid

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Klucz", DGV_WrapMode:=True)> Public Klucz As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Wartość", DGV_WrapMode:=True)> Public Wartosc As String
                ''' <summary>
                ''' NrWiersza is a String, not a number, so a numeric comparison against a line
                ''' number needs an explicit conversion.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr wiersza", DGV_WrapMode:=True)> Public NrWiersza As String

            End Structure


            Partial Public Structure FakturaZaliczkowa_Class
                Public ZaliczkaCzesciowa As List(Of ZaliczkaCzesciowa_Class)
                Public FP
                Public TP
                ''' <summary>
                ''' Inside this structure, the name DodatkowyOpis_Class resolves to the nested
                ''' structure declared below, which has Object fields and no GUID. It does not
                ''' resolve to the Faktura-level DodatkowyOpis_Class, so values of one cannot be
                ''' assigned to the other directly.
                ''' </summary>
                Public DodatkowyOpis As List(Of DodatkowyOpis_Class)

                ''' <summary>
                ''' Holds entries of the nested structure ca, which carries three Object fields.
                ''' </summary>
                Public FakturaZaliczkowa As List(Of ca)

                Public ZwrotAkcyzy
                ''' <summary>
                ''' FaWiersz_Class here means the nested structure declared below, which has a
                ''' single Object field. It does not mean the FaWiersz_Class class above, so that
                ''' class's Clone and grid attributes do not apply to these entries.
                ''' </summary>
                Public FaWiersz As List(Of FaWiersz_Class)

                ''' <summary>
                ''' A single value for the structure, while each ca entry also has its own
                ''' NrKSeFFaZaliczkowej field. The two are not kept in step by any code here.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr KSeF faktury zaliczkowej", DGV_WrapMode:=True)> Public NrKSeFFaZaliczkowej

                Public Structure DodatkowyOpis_Class
                    Public NrWiersza
                    Public Klucz
                    Public Wartosc
                End Structure
                Public Structure FaWiersz_Class
                    Public xxxxx
                End Structure
                ''' <summary>
                ''' All three fields are Object and carry no display attributes.
                ''' </summary>
                Public Structure ca
                    Public NrKSeFZN
                    Public NrFaZaliczkowej
                    Public NrKSeFFaZaliczkowej
                End Structure
            End Structure

        End Class

    End Class

End Class
