' Holds one rent document of the HA Czynsze type as a nested structure: its line items, document
' attributes, JPK codes and running totals, each field tagged for display in a data grid.
' DodajPozycje and Remove_By_GUID update RazemNetto, RazemVAT and RazemBrutto as they change the
' Pozycje list, so the stored totals match the list only if lines change through these two
' methods. The per-category properties ignore those stored totals and rescan Pozycje on every
' read, choosing the price formula by Typ_NB. Two text properties turn the lines, with or without
' their attributes, into multi-line strings for wrapped grid cells.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports Ionic.Zip
Imports System.Xml.Serialization

Partial Public Class JK_Struktury

    Partial Public Structure Dokumenty_HA_Czynsze_Class

        Partial Public Structure Dokument_HA_Czynsze_Class
            ''' <summary>
            ''' Identyfikator dokumentu w bazie danych
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=0)>
            Public GUID As Guid
            ''' <summary>
            ''' 0 - Liczony od netto, 1 - Liczony od brutto. Typ_NB decides how CenaT and CenaWWD are
            ''' read: as net prices for Liczony_Od_Netto, as gross prices for Liczony_Od_Brutto. Every
            ''' total branches on it.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ_NB")>
            <KolejnoscUzyciaPola(Kolejnosc:=8)>
            Public Typ_NB As Dokument_Typ_NB_Enum
            ''' <summary>
            ''' Suma kwoty z pozycji netto (każda liczona z osobna i dodawana)
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Razem netto", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Public RazemNetto As Double
            ''' <summary>
            ''' Razem liczony jako różnica sumy netto z pozycji i razemBrutto. Uwzględnia suma VAT z poszczególnych pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Razem VAT", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Public RazemVAT As Double
            ''' <summary>
            ''' Suma kwoty bruto z każdej pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Razem brutto", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Public RazemBrutto As Double
            ''' <summary>
            ''' Atrybuty dokumentu (pomocnicze informacje)
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Atrybuty dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Public Atrybuty As Atrybuty_Class.Atrybut()

            ''' <summary>
            ''' Tutaj wstawia się kod JPK. Możne wstawic kilka kodów
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kody JPK", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public JPK_Kody As JPK_Kod_Class()
            ''' <summary>
            ''' Typ pozycji dokumentu HA Czynsze. Nothing is allowed here: every total getter replaces
            ''' it with an empty list before reading it. Line items are kept out of the document grid.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pozycje", DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_WrapMode:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=888)>
            Public Pozycje As List(Of Pozycja_HA_Czynsze)
            ''' <summary>
            ''' Suma kosztu za marketing z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Marketing", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Marketing As Double
                Get
                    ' A missing list is replaced by an empty one, so a fresh document reads 0 here
                    ' instead of failing; the getter therefore writes to the Pozycje field.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPMarketing As Double = 0

                    ' In the Brutto branch CenaT is already gross, so each matching line is CenaT
                    ' times Ilosc, rounded to 2 places away from zero. Example: CenaT 0.125 with
                    ' Ilosc 1 adds 0.13, where banker's rounding would give 0.12.
                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Marketing Then TMPMarketing += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        ' In the Netto branch the unit gross price is rounded first, then
                        ' multiplied by Ilosc and rounded again. Example: CenaT 10.01, StawkaVAT
                        ' 23, Ilosc 3 gives 10.01 × 1.23 = 12.3123 → 12.31, then × 3 = 36.93.
                        ' Rounding the line once would give 36.94, since 30.03 × 1.23 = 36.9369.
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Marketing Then TMPMarketing += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If
                    ' A list with no Marketing lines returns 0. So does any Typ_NB value other
                    ' than the two handled, because neither loop runs.
                    Return TMPMarketing
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za miejsce parkingowe z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Miejsce parkingowe", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Miejsce_parkingowe As Double
                Get
                    ' Uses the same scheme as Marketing, filtered to Miejsce_parkingowe lines.
                    ' Both branches yield a gross amount, so this column can be compared across
                    ' documents of either Typ_NB.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPMiejsce_parkingowe As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            ' Each line is rounded before it is added, so the sum is a total of
                            ' rounded line amounts.
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Miejsce_parkingowe Then TMPMiejsce_parkingowe += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Miejsce_parkingowe Then TMPMiejsce_parkingowe += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    Return TMPMiejsce_parkingowe
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za Fundusz remontowy z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Fundusz remontowy", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Fundusz_remontowy As Double
                Get
                    ' Same empty-list guard as the other category properties, so reading this
                    ' column never fails on a document without lines.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPFundusz_remontowy As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            ' Only lines whose RodzajCzynszu equals Fundusz_remontowy count here.
                            ' A line of a kind that has no property of its own is counted in none
                            ' of these columns.
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Fundusz_remontowy Then TMPFundusz_remontowy += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Fundusz_remontowy Then TMPFundusz_remontowy += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    Return TMPFundusz_remontowy
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za Internet z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Internet", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Internet As Double
                Get
                    ' Uses the same two-branch calculation as Marketing, filtered to Internet
                    ' lines.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPInternet As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Internet Then TMPInternet += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            ' The inner round gives a unit gross price to the grosz. Multiplying
                            ' that rounded price by Ilosc is why the result can differ from the
                            ' net total times the VAT rate.
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Internet Then TMPInternet += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    Return TMPInternet
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za TV kablowa z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="TV kablowa", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property TV_kablowa As Double
                Get
                    ' Uses the same two-branch calculation as Marketing, filtered to TV_kablowa
                    ' lines.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPTVkablowa As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.TV_kablowa Then TMPTVkablowa += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.TV_kablowa Then TMPTVkablowa += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    Return TMPTVkablowa
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za Klimatyzacja z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Klimatyzacja", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Klimatyzacja As Double
                Get
                    ' Uses the same two-branch calculation as Marketing, filtered to Klimatyzacja
                    ' lines.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPKlimatyzacja As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Klimatyzacja Then TMPKlimatyzacja += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Klimatyzacja Then TMPKlimatyzacja += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    Return TMPKlimatyzacja
                End Get
            End Property
            ''' <summary>
            ''' Suma kosztu za koszty wezwań z wszystkich pozycji
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Koszty wezwań", DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Koszty_wezwan As Double
                Get
                    ' Uses the same two-branch calculation as Marketing, filtered to Koszty_wezwan
                    ' lines.
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim TMPKoszty_wezwan As Double = 0

                    If Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Brutto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_wezwan Then TMPKoszty_wezwan += Math.Round(Pozycje(i).CenaT * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    ElseIf Typ_NB = Dokument_Typ_NB_Enum.Liczony_Od_Netto Then
                        For i = 0 To Pozycje.Count - 1
                            If Pozycje(i).RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Koszty_wezwan Then TMPKoszty_wezwan += Math.Round(Math.Round(Pozycje(i).CenaT * (1 + Pozycje(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero) * Pozycje(i).Ilosc, 2, MidpointRounding.AwayFromZero)
                        Next
                    End If

                    ' The result is computed on each read and never stored, so it always reflects
                    ' the current Pozycje, unlike RazemNetto, RazemVAT and RazemBrutto.
                    Return TMPKoszty_wezwan
                End Get
            End Property

            ''' <summary>
            ''' Procedura dodaje atrybut do dokumentu.
            ''' </summary>
            Public Sub Atrybuty_AddNew(_Atrybut As Atrybuty_Class.Atrybut)
                If IsNothing(Atrybuty) Then
                    ' ReDim with upper bound 0 creates a one-element array for the first
                    ' attribute.
                    ReDim Preserve Atrybuty(0)
                Else
                    ' Passing Length as the new upper bound grows the array by exactly one: 2
                    ' elements (bounds 0 to 1) become 3 (0 to 2). Each call copies the array, and
                    ' duplicate attributes are not rejected.
                    ReDim Preserve Atrybuty(Atrybuty.Length)
                End If
                ' The new element is always the last slot, so attributes keep the order in which
                ' they were added.
                Atrybuty(Atrybuty.Length - 1) = _Atrybut
            End Sub

            ''' <summary>
            ''' Procedura dodaje nowy kod JPK do tablicy kodów JPK. Tablica może zawierać kilka 
            ''' kodów wpisanych żeby dostosować się do statystyk. Liczony dla całego dokumentu.
            ''' </summary>
            Public Sub JPK_Kody_AddNew(_JPK_Kod As JPK_Kod_Class)
                If IsNothing(JPK_Kody) Then
                    ' As in Atrybuty_AddNew, the first code creates a one-element array and each
                    ' later code grows it by one. The same code can be added more than once.
                    ReDim Preserve JPK_Kody(0)
                Else
                    ReDim Preserve JPK_Kody(JPK_Kody.Length)
                End If
                JPK_Kody(JPK_Kody.Length - 1) = _JPK_Kod
            End Sub

            ''' <summary>
            ''' Funkcja odnajduje kod w dokumencie by podany kod i w przypadku znalezienia oddaje jego index.
            ''' Jeżeli funkcja nic nie znajdzie zwróci -1
            ''' </summary>
            Public Function JPK_Kod_Odszukaj_By_Kod(_Kod As String) As Integer
                ' -1 is returned both when JPK_Kody is Nothing and when no code matches.
                Dim _RET As Integer = -1

                If Not IsNothing(JPK_Kody) Then
                    For i = 0 To JPK_Kody.Length - 1
                        ' Exit For stops at the first match, so if a code was added twice, only
                        ' the lower index is reported.
                        If JPK_Kody(i).Kod = _Kod Then
                            _RET = i
                            Exit For
                        End If
                    Next
                End If

                Return _RET
            End Function

            ''' <summary>
            ''' Procedura oddaje JPK_Kody. Każdy kolejny JPK_Kod jest rozdzielony znakami nowego wiersza.
            ''' </summary>
            Public Function JPK_Kod_Oddaj_Kody(Optional separator As String = vbNewLine) As String
                ' A document with no codes gives an empty string.
                Dim _RET As String = ""

                If Not IsNothing(JPK_Kody) Then
                    For i = 0 To JPK_Kody.Length - 1
                        ' A separator follows every code, including the last; the Trim below
                        ' removes it only if it is whitespace.
                        _RET &= JPK_Kody(i).Kod & separator
                    Next
                End If
                ' Trim strips whitespace at both ends of the joined text. With the default
                ' vbNewLine, the codes "A" and "B" give "A" & vbNewLine & "B". With separator "; "
                ' they give "A; B;", because only the trailing space is removed.
                _RET = _RET.Trim

                Return _RET
            End Function


            ''' <summary>
            ''' Procedura usuwa pozycje z danym GUID. Pozycja/Pozycje zostanie/zostaną usunięta natychmiastowo.
            ''' </summary>
            Public Sub Remove_By_GUID(GUID As Guid)
                ' When Pozycje is Nothing, nothing changes, and the stored totals are left as they
                ' are.
                If Not IsNothing(Pozycje) Then
                    ' ToList builds a separate list. Items are removed from that copy, and the
                    ' copy then replaces Pozycje.
                    Dim _List As List(Of Pozycja_HA_Czynsze) = Pozycje.ToList
                    ' The loop runs backwards so that RemoveAt does not shift items that are still
                    ' to be visited. Every line with a matching GUID is removed, not just the
                    ' first.
                    For i = _List.Count - 1 To 0 Step -1
                        If _List(i).GUID = GUID Then
                            ' The net amount is subtracted unrounded and the VAT rounded per line,
                            ' the same way DodajPozycje added them, so adding and then removing a
                            ' line restores the earlier totals.
                            RazemNetto -= _List(i).CenaT * _List(i).Ilosc
                            RazemVAT -= Math.Round(_List(i).CenaT * _List(i).Ilosc * (_List(i).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                            _List.RemoveAt(i)
                        End If
                    Next
                    ' RazemBrutto is recomputed from the other two totals, not adjusted on its
                    ' own.
                    RazemBrutto = RazemNetto + RazemVAT
                    Pozycje = _List
                End If
            End Sub

            ''' <summary>
            ''' Procedura dodaje pozycje do dokumentu. Pole Pozycja_Lp zostanie automatycznie uzupełnione
            ''' Wskazanym wcześniej numerem porządkowym
            ''' </summary>
            Public Sub DodajPozycje(Pozycja As Pozycja_HA_Czynsze)
                ' The list is created on the first add.
                If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                ' A missing or zero Pozycja_Lp becomes the next number: the first line gets 1 and
                ' the third gets 3. A number the caller has set is kept even if it repeats an
                ' existing one.
                If IsNothing(Pozycja.Pozycja_Lp) OrElse Pozycja.Pozycja_Lp = 0 Then Pozycja.Pozycja_Lp = Pozycje.Count + 1
                ' Any GUID the caller set is overwritten. Each added line gets a fresh one, which
                ' Remove_By_GUID then matches on.
                Pozycja.GUID = Guid.NewGuid
                Pozycje.Add(Pozycja)

                ' Net is added as CenaT times Ilosc without rounding and without regard to Typ_NB.
                ' Example: CenaT 12.5 with Ilosc 3 adds 37.5.
                RazemNetto += Pozycja.CenaT * Pozycja.Ilosc
                ' VAT is rounded per line before it is added. Example: a line net of 10.01 at 23 gives
                ' 2.3023, which adds 2.30. The document total is therefore a sum of rounded line
                ' amounts, not the rounded VAT of the whole sum.
                RazemVAT += Math.Round(Pozycja.CenaT * Pozycja.Ilosc * (Pozycja.StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)
                ' Brutto is always the sum of the two running totals after each add, so it changes
                ' together with them.
                RazemBrutto = RazemNetto + RazemVAT
            End Sub

            ''' <summary>
            ''' Builds one text line per item: code, name, quantity, unit and CenaWWD. Lines are
            ''' joined with newlines for a wrapped grid column, and an empty list gives an empty
            ''' string.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Zawartość pozycji dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Pokaz_Pozycje_Jako_Kolumne() As String
                Get
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim tmpPoz As String = ""
                    For i = 0 To Pozycje.Count - 1
                        ' A newline goes only between items, so the text neither starts nor ends
                        ' with one.
                        If tmpPoz.Trim <> "" Then tmpPoz &= vbNewLine

                        ' Spaces inside each item line become Chr(160), the non-breaking space in
                        ' the usual Windows code page, so a wrapping cell breaks at the newlines
                        ' rather than in the middle of an item.
                        tmpPoz &= ("[" & Pozycje(i).KodTowaru & "] " & Pozycje(i).Nazwa & ", Ilość:" & Pozycje(i).Ilosc & ", JM:" & Pozycje(i).JM & ", Cena:" & Pozycje(i).CenaWWD).Replace(" "c, Chr(160))
                    Next
                    Return tmpPoz
                End Get
            End Property

            ''' <summary>
            ''' Like Pokaz_Pozycje_Jako_Kolumne, but prefixes each item with "Poz." and lists its
            ''' attributes beneath it.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Zawartość pozycji dokumentu z atrybutami", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Pokaz_Pozycje_Jako_Kolumne_Z_Atrybutami() As String
                Get
                    If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA_Czynsze)
                    Dim tmpPoz As String = ""
                    For i = 0 To Pozycje.Count - 1
                        ' Items whose Atrybuty holder or inner array is Nothing are skipped
                        ' entirely, so an item without attributes does not appear in this column
                        ' at all.
                        If IsNothing(Pozycje(i).Atrybuty) = False AndAlso IsNothing(Pozycje(i).Atrybuty.Atrybuty) = False Then
                            If tmpPoz.Trim <> "" Then tmpPoz &= vbNewLine

                            tmpPoz &= ("Poz. [" & Pozycje(i).KodTowaru & "] " & Pozycje(i).Nazwa & ", Ilość:" & Pozycje(i).Ilosc & ", JM:" & Pozycje(i).JM & ", Cena:" & Pozycje(i).CenaWWD).Replace(" "c, Chr(160))

                            For x = 0 To Pozycje(i).Atrybuty.Atrybuty.Length - 1
                                ' Each attribute goes on its own line, indented by six
                                ' non-breaking spaces, as code, name and value.
                                tmpPoz &= vbNewLine & Space(6).Replace(" "c, Chr(160)) & ("Atr. [" & Pozycje(i).Atrybuty.Atrybuty(x).Kod & "] " & Pozycje(i).Atrybuty.Atrybuty(x).Nazwa & ": " & Pozycje(i).Atrybuty.Atrybuty(x).Wartosc).Replace(" "c, Chr(160))
                            Next
                        End If
                    Next
                    ' If no item has attributes, the result is an empty string even when Pozycje
                    ' holds lines.
                    Return tmpPoz
                End Get
            End Property

        End Structure

    End Structure

End Class
