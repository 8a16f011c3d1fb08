' Adds read-only values to the document structure: text previews of the seller and buyer, and net,
' VAT and gross totals built from the line items in Pozycje. Their attributes carry grid column
' settings, and System.Windows.Forms is imported only for DataGridViewContentAlignment. Each total
' walks Pozycje in index order and branches on Typ_NB. Lines entered net get a derived gross,
' lines entered gross get a derived net, and any other Typ_NB value yields 0. Values are rounded
' to two decimals with MidpointRounding.AwayFromZero for each line and then summed. VAT is taken
' as gross minus net, the WWD variants repeat the arithmetic on CenaWWD, and each getter replaces
' a Nothing Sprzedawca, Nabywca or Pozycje with a new instance, so reading a property can change
' the structure's fields.
Imports System.Windows.Forms

Partial Public Class JK_Struktury

    Partial Public Structure Dokumenty_HA_Czynsze_Class

        Partial Public Structure Dokument_HA_Czynsze_Class

            ''' <summary>
            ''' Raw seller record. Its readable multi-line form for the grid is built by
            ''' Sprzedawca_Podglad just below.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Sprzedawca", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=4)>
            Public Sprzedawca As Podmiot
            ''' <summary>
            ''' Podgląd danych Sprzedawcy
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Sprzedawca (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Sprzedawca_Podglad As String
                Get
                    ' Reading the preview stores a new empty Podmiot into Sprzedawca when it is
                    ' Nothing, so the member accesses below have an object to read. This getter
                    ' therefore writes to the field.
                    If IsNothing(Sprzedawca) Then Sprzedawca = New Podmiot

                    Dim tmp_nazwa As String = ""

                    ' A Kod that is Nothing, empty or only whitespace is left out entirely, so no
                    ' empty "[] " prefix appears.
                    If (Sprzedawca.Kod IsNot Nothing AndAlso Sprzedawca.Kod.Trim <> "") Then
                        ' The code is wrapped in brackets with a trailing separator, and every
                        ' ordinary space becomes ChrW(160), a non-breaking space, so text wrapping
                        ' cannot split it. Example: Kod "K 1" gives "[K 1] " with all three spaces
                        ' non-breaking.
                        tmp_nazwa = ("[" & Sprzedawca.Kod & "] ").Replace(" "c, ChrW(160))
                    End If
                    If (Sprzedawca.Nazwa IsNot Nothing AndAlso Sprzedawca.Nazwa.Trim <> "") Then
                        ' The name follows the code on the same line, with its spaces made
                        ' non-breaking for the same reason, so only the vbNewLine below can start
                        ' a new line.
                        tmp_nazwa &= Sprzedawca.Nazwa.Replace(" "c, ChrW(160))
                    End If
                    ' The NIP is placed on its own line after the code and name.
                    If (Sprzedawca.Nip_Pelny.Trim <> "") Then
                        ' The line break is added only when something precedes it, so a party with
                        ' only a NIP shows the single line "NIP: ..." without a leading blank
                        ' line.
                        If tmp_nazwa.Trim <> "" Then tmp_nazwa &= vbNewLine
                        ' The space after "NIP:" is also made non-breaking, keeping the label and
                        ' number together when the cell wraps.
                        tmp_nazwa &= ("NIP: " & Sprzedawca.Nip_Pelny).Replace(" "c, ChrW(160))
                    End If

                    ' With Kod, Nazwa and NIP all blank, the result is an empty string. With all
                    ' three present, it is "[code] name" on the first line and "NIP: number" on
                    ' the second.
                    Return tmp_nazwa
                End Get
            End Property

            ''' <summary>
            ''' Buyer record. Nabywca_Podglad previews it with exactly the same rules as the seller
            ''' preview, so a change to one preview format needs the same change in the other.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nabywca", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=4)>
            Public Nabywca As Podmiot
            ''' <summary>
            ''' Podgląd danych Nabywcy
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nabywca (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Nabywca_Podglad As String
                Get
                    ' Same side effect as the seller preview: a Nothing Nabywca is replaced and
                    ' stored before its members are read.
                    If IsNothing(Nabywca) Then Nabywca = New Podmiot

                    Dim tmp_nazwa As String = ""

                    ' Blank or whitespace-only codes are skipped. Otherwise the code is bracketed
                    ' and its spaces are made non-breaking.
                    If (Nabywca.Kod IsNot Nothing AndAlso Nabywca.Kod.Trim <> "") Then
                        tmp_nazwa = ("[" & Nabywca.Kod & "] ").Replace(" "c, ChrW(160))
                    End If
                    If (Nabywca.Nazwa IsNot Nothing AndAlso Nabywca.Nazwa.Trim <> "") Then
                        tmp_nazwa &= Nabywca.Nazwa.Replace(" "c, ChrW(160))
                    End If
                    ' The NIP goes on a second line only if code or name text came before it.
                    If (Nabywca.Nip_Pelny.Trim <> "") Then
                        If tmp_nazwa.Trim <> "" Then tmp_nazwa &= vbNewLine
                        tmp_nazwa &= ("NIP: " & Nabywca.Nip_Pelny).Replace(" "c, ChrW(160))
                    End If

                    ' Returns an empty string when the buyer has no code, name or NIP.
                    Return tmp_nazwa
                End Get
            End Property

            ''' <summary>
            ''' Suma wartości netto dla wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem netto z pozycji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemNetto_Z_Pozycji As String
                Get

                    ' A Nothing Pozycje is replaced by an empty list and stored, so the loops run
                    ' zero times and the total is 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    ' The sum is kept as a Double. Returning it through the String-typed property
                    ' converts it to text in the current culture's number format.
                    Dim Razem As Double = 0
                    ' Typ_NB decides what CenaT means: for Liczony_Od_Netto it is the net unit
                    ' price, so the net total is just the sum of rounded products. Any Typ_NB
                    ' value other than the two handled leaves Razem at 0.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        ' Each line is rounded before it is added. Two lines with CenaT 0.125 and
                        ' Ilosc 1 give 0.13 + 0.13 = 0.26, while summing first and rounding once
                        ' would give 0.25.
                        For index As Integer = 0 To Pozycje.Count - 1
                            '  Kolejno wykonywane operacje są ważne - zaokradglane po pomnożeniu przez cnę jednostkową
                            Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        ' In gross mode CenaT is a gross unit price, so the net value must be
                        ' derived for each line.
                        For index As Integer = 0 To Pozycje.Count - 1
                            ' Dividing by 1 + StawkaVAT/100 gives the net unit price, rounded to
                            ' two decimals before the quantity is applied. Example: CenaT 1.00 at
                            ' StawkaVAT 23 gives 0.8130..., stored as 0.81.
                            Dim tmp_WartoscNetto As Double = Math.Round(Pozycje(index).CenaT / (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                            ' Continuing the example: 0.81 times Ilosc 3 gives 2.43. Rounding 3.00
                            ' / 1.23 in one step would give 2.44 instead. With the gross total at
                            ' 3.00, RazemVAT_Z_Pozycji then shows 0.57.
                            Dim tmp_RazemNetto As Double = Math.Round(tmp_WartoscNetto * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                            Razem += tmp_RazemNetto

                        Next

                    End If

                    ' The Double is converted to String on return. RazemVAT_Z_Pozycji parses it
                    ' back with CDbl.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma wartości netto dla wszystkich pozycji wyliczana na podstawie Ceny Waloryzowanej Za Wodę
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem netto z pozycji WWD", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemNetto_Z_Pozycji_WWD As String
                Get

                    ' Same lazy creation of Pozycje as in RazemNetto_Z_Pozycji, so an absent list
                    ' yields 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0
                    ' Same branching as RazemNetto_Z_Pozycji, but over CenaWWD. CenaWWD is read as
                    ' net or gross according to the same Typ_NB that governs CenaT.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        ' In net mode CenaWWD is a net unit price, and only its product with Ilosc
                        ' is rounded.
                        For index As Integer = 0 To Pozycje.Count - 1
                            '  Kolejno wykonywane operacje są ważne - zaokradglane po pomnożeniu przez cnę jednostkową
                            Razem += Math.Round(Pozycje(index).CenaWWD * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        ' In gross mode the net value is derived from CenaWWD for each line, with
                        ' the same two rounding steps as the CenaT version.
                        For index As Integer = 0 To Pozycje.Count - 1
                            ' CenaWWD is divided by 1 + StawkaVAT/100 and rounded to two decimals.
                            ' For example, 2.46 at rate 23 gives exactly 2.00.
                            Dim tmp_WartoscNetto As Double = Math.Round(Pozycje(index).CenaWWD / (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                            ' The rounded net unit price times Ilosc is rounded again. For
                            ' example, 2.00 times 1.5 gives 3.00.
                            Dim tmp_RazemNetto As Double = Math.Round(tmp_WartoscNetto * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                            Razem += tmp_RazemNetto
                        Next

                    End If

                    ' Returned through the String property type. RazemVAT_Z_Pozycji_WWD parses it
                    ' back with CDbl.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma wartości VAT dla wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem VAT z pozycji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemVAT_Z_Pozycji As String
                Get
                    ' Both properties called below repeat this Nothing check themselves.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    ' VAT is gross minus net, each already a sum of rounded line values, so it
                    ' equals the difference of the two shown totals up to Double precision. Both
                    ' operands are String properties, so CDbl parses the text they return in the
                    ' current culture.
                    Dim Razem As Double = 0

                    'NO ZE WZGLĘDU NA ŁAMANE STAWKI VAT NIE MOŻNA TUTAJ POLEGAC NA DANYCH Z POZYCJI

                    Razem = CDbl(RazemBrutto_Z_Pozycji) - CDbl(RazemNetto_Z_Pozycji)

                    ' When Typ_NB is neither handled value, both operands are 0 and the VAT shown
                    ' is 0.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot VAT dla wszystkich pozycji wyliczana na podstawie Ceny Waloryzowanej Za Wodę
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem VAT z pozycji WWD", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemVAT_Z_Pozycji_WWD As String
                Get
                    ' Both WWD properties called below repeat this Nothing check themselves.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    ' Same derivation as RazemVAT_Z_Pozycji, but over the CenaWWD totals. The
                    ' result is WWD gross minus WWD net, each parsed from its String result with
                    ' CDbl.
                    Dim Razem As Double = 0

                    'NO ZE WZGLĘDU NA ŁAMANE STAWKI VAT NIE MOŻNA TUTAJ POLEGAC NA DANYCH Z POZYCJI

                    Razem = CDbl(RazemBrutto_Z_Pozycji_WWD) - CDbl(RazemNetto_Z_Pozycji_WWD)

                    ' Converted to String on return, like the other totals of this group.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem brutto z pozycji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemBrutto_Z_Pozycji As String
                Get
                    ' A Nothing Pozycje becomes an empty list, giving a gross total of 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Mirror of the net total: for Liczony_Od_Brutto, CenaT is already gross, so
                    ' each line adds only its rounded price times quantity.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        ' Each line is rounded before being summed, matching how
                        ' RazemNetto_Z_Pozycji treats net-mode lines.
                        For index As Integer = 0 To Pozycje.Count - 1
                            '  Kolejno wykonywane operacje są ważne - zaokradglane po pomnożeniu przez cnę jednostkową

                            Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        ' In net mode the gross value is derived for each line from the net CenaT
                        ' and its own StawkaVAT.
                        For index As Integer = 0 To Pozycje.Count - 1
                            ' The net unit price is raised by the rate and rounded to two
                            ' decimals: CenaT 0.333 at StawkaVAT 23 gives 0.40959, stored as 0.41.
                            Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                            ' Continuing the example: 0.41 times Ilosc 3 gives 1.23. The net total
                            ' for the same line is 0.999, stored as 1.00, so RazemVAT_Z_Pozycji
                            ' shows 0.23.
                            Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                            Razem += tmp_Razem_Netto_Z_Vat

                        Next

                    End If

                    ' Returned through the String property type. RazemVAT_Z_Pozycji parses it back
                    ' with CDbl.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem brutto z pozycji WWD", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property RazemBrutto_Z_Pozycji_WWD As String
                Get
                    ' Lazy creation of Pozycje, as in the other totals.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross mode treats CenaWWD as already gross and only rounds price times
                    ' quantity.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1
                            '  Kolejno wykonywane operacje są ważne - zaokradglane po pomnożeniu przez cnę jednostkową

                            Razem += Math.Round(Pozycje(index).CenaWWD * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        ' Net mode derives the gross value from CenaWWD for each line, with the
                        ' same two rounding steps as RazemBrutto_Z_Pozycji.
                        For index As Integer = 0 To Pozycje.Count - 1
                            ' CenaWWD is raised by StawkaVAT and rounded to two decimals before
                            ' Ilosc is applied. For example, 2.00 at rate 23 gives 2.46.
                            Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaWWD * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                            Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                            Razem += tmp_Razem_Netto_Z_Vat

                        Next

                    End If

                    ' Returned through the String property type and consumed by
                    ' RazemVAT_Z_Pozycji_WWD via CDbl.
                    Return Razem
                End Get
            End Property

#Region "PODGLĄD RODZAJU CZYNSZU"

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Ogrzewanie
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Ogrzewanie", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Ogrzewanie As Double
                Get
                    ' Unlike the totals above, this breakdown property is typed Double, so its
                    ' value is returned without a string conversion.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Uses the gross formulas of RazemBrutto_Z_Pozycji, applied to CenaT (never
                    ' CenaWWD), but only for lines whose RodzajCzynszu is Ogrzewanie.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Lines of every other RodzajCzynszu are skipped and add nothing to
                            ' this column.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Ogrzewanie) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Ogrzewanie) Then
                                ' Net CenaT is raised by StawkaVAT and rounded before the quantity
                                ' is applied, exactly as in RazemBrutto_Z_Pozycji.
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' Returns 0 when no line is Ogrzewanie or when Typ_NB is neither handled
                    ' value.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Woda
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Woda", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Woda As Double
                Get
                    ' Same lazy creation of Pozycje as in every other total.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum restricted to lines whose RodzajCzynszu is Woda, computed from
                    ' CenaT.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Woda) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Woda lines get the net-to-gross conversion. For example, CenaT
                            ' 10.00 at rate 8 with Ilosc 2 gives 10.80, then 21.60.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Woda) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when no Woda line exists.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Monitoring
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Monitoring", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Monitoring As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Monitoring lines, with the same rounding order as
                    ' RazemBrutto_Z_Pozycji.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Monitoring) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Monitoring lines pass this filter before their gross value is
                            ' derived from the net CenaT.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Monitoring) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Sprzątanie
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Sprzątanie", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Sprzatanie As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Sprzatanie lines, computed from CenaT with rounding applied
                    ' to each line.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Sprzatanie) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Sprzatanie lines are converted from net to gross and added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Sprzatanie) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Śmieci
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Śmieci", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Smieci As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Smieci lines, with the same two branches as the other
                    ' breakdown columns.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Smieci) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Smieci lines are converted from net to gross and added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Smieci) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Koszty utrzymania
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Koszty utrzymania", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Koszty_utrzymania As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Koszty_utrzymania lines, computed from CenaT.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_utrzymania) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Koszty_utrzymania lines are converted from net to gross and
                            ' added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_utrzymania) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Koszty Wspólne Zryczałtowane
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Koszty Wspólne Zryczałtowane", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Koszty_Wspolne_Zryczaltowane As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Koszty_Wspolne_Zryczaltowane lines, computed from CenaT.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_Wspolne_Zryczaltowane) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Koszty_Wspolne_Zryczaltowane lines are converted from net to
                            ' gross and added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_Wspolne_Zryczaltowane) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Energia elektryczna
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Energia elektryczna", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Energia_elektryczna As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Energia_elektryczna lines, computed from CenaT.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Energia_elektryczna) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Energia_elektryczna lines are converted from net to gross and
                            ' added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Energia_elektryczna) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched.
                    Return Razem
                End Get
            End Property

            ''' <summary>
            ''' Suma kwot brutto dla pozycji o rodzaju czynszu: Czynsz
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Czynsz", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Czynsz As Double
                Get
                    ' A missing Pozycje becomes an empty list, so this column shows 0.
                    If IsNothing(Pozycje) Then
                        Pozycje = New List(Of Pozycja_HA_Czynsze)
                    End If

                    Dim Razem As Double = 0

                    ' Gross sum of the Czynsz lines, computed from CenaT. Because each line is
                    ' rounded the same way as in RazemBrutto_Z_Pozycji, a line contributes the
                    ' same amount here as it does to that total.
                    If (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Czynsz) Then

                                Razem += Math.Round(Pozycje(index).CenaT * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)

                            End If

                        Next

                    ElseIf (Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto) Then

                        For index As Integer = 0 To Pozycje.Count - 1

                            ' Only Czynsz lines are converted from net to gross and added.
                            If (Pozycje(index).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Czynsz) Then
                                Dim tmp_cena_Netto_Z_Vat As Double = Math.Round(Pozycje(index).CenaT * (1 + Pozycje(index).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                                Dim tmp_Razem_Netto_Z_Vat As Double = Math.Round(tmp_cena_Netto_Z_Vat * Pozycje(index).Ilosc, 2, MidpointRounding.AwayFromZero)
                                Razem += tmp_Razem_Netto_Z_Vat

                            End If

                        Next
                    End If

                    ' The Double is returned as is, and is 0 when nothing matched or Typ_NB is
                    ' neither handled value.
                    Return Razem
                End Get
            End Property

#End Region

        End Structure

    End Structure

End Class
