Imports FenmeRia

''' <summary>
''' The table side of JPK: the JPK tables of JK_Struktury.JPK_KR_PD.Tabele.vb,
''' JK_Struktury.JPK_KR.Tabele.vb, JK_Struktury.JPK_PkPiR.Wczytaj_v03.Tabele_v01.vb and JK_Struktury_Core_JK_JPK.vb created through the program's table calls
''' (Tabela_Dodaj_Jezeli_Nie_Ma / Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma), the tag
''' dictionary of JPK_KR_PD loaded by SqlBulkCopy and read back, and the export of Optima's
''' product groups (Grupy_Class) from CDN.TwrGrupy.
''' </summary>
<Collection("SQL")>
Public Class JPK_TabeleTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The program's error messages (a message of another window may come as well: it is only closed).</summary>
    Private ReadOnly Bledy As New List(Of String)
    Private ReadOnly Okna_Testu As New List(Of IDisposable)

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
        Okna_Testu.Add(Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1"))
        Okna_Testu.Add(Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                        If f.Label1.Text.IndexOf("błą", StringComparison.OrdinalIgnoreCase) >= 0 OrElse f.Label1.Text.IndexOf("błę", StringComparison.OrdinalIgnoreCase) >= 0 Then Bledy.Add(f.Label1.Text)
                                                                        SqlSerwer.Zamknij_Komunikat(f, "")
                                                                    End Sub))
        Okna_Testu.Add(Okna.Bezpiecznik(120000))
        ' The once-per-database-and-version flags of the table steps: a fresh start, as on a
        ' database the program has not prepared yet.
        Usun_Znaczniki_Aktualizacji()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Usun_Znaczniki_Aktualizacji()
        For Each o In Okna_Testu
            o.Dispose()
        Next
    End Sub

    ''' <summary>The program's flags of the JPK table steps (once per database and version).</summary>
    Private Shared Sub Usun_Znaczniki_Aktualizacji()
        JK_Rejestry.Rejestr_UsunRejestr_Like("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_")
    End Sub

    ''' <summary>The columns of the company database's tables as the server describes them.</summary>
    Private Shared Function Kolumny(Prefiks As String) As List(Of String)
        Dim T = Module_JK_Tabele.Tabela_Select("TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE, IS_NULLABLE, COLUMN_DEFAULT",
                                               "INFORMATION_SCHEMA.COLUMNS", "TABLE_NAME like '" & Prefiks & "%'", "TABLE_NAME, ORDINAL_POSITION")
        Return T.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) v.ToString()))).ToList()
    End Function

    <Fact>
    Public Sub Tabele_JPK_powstaja_a_drugie_przygotowanie_niczego_nie_zmienia()
        Dim KR As New JK_Struktury.JK_JPK_KR_Class
        Dim KR_PD As New JK_Struktury.JK_JPK_KR_PD_Class
        Dim PkPiR As New JK_Struktury.JK_JPK_PkPiR_Class
        Dim Przygotuj As Action = Sub()
                                      KR.Tabele_Przygotuj()
                                      KR_PD.JK_JPK_KR_PD_Tabele_Przygotuj()
                                      PkPiR.Tabele_Przygotuj_v01()
                                      PkPiR.Tabele_Przygotuj_v02()
                                      PkPiR.Tabele_Przygotuj_v03()
                                  End Sub
        Przygotuj()
        Assert.Empty(Bledy)
        For Each Tabela In {"JK_JPK_KR_PlanKont", "JK_JPK_KR_Dzienniki", "JK_JPK_KR_OiS", "JK_JPK_KR_ZK_Nag", "JK_JPK_KR_ZK",
                            "JK_JPK_KR_PD_Znaczniki", "JK_JPK_KR_PD_PlanKont", "JK_JPK_KR_PD_OiS", "JK_JPK_KR_PD_ZK_Nag", "JK_JPK_KR_PD_ZK",
                            "JK_JPK_PkPiR_v01_Wiersze", "JK_JPK_PkPiR_v02_Wiersze", "JK_JPK_PkPiR_v02_Spisy", "JK_JPK_PkPiR_v03_Wiersze", "JK_JPK_PkPiR_v03_Spisy"}
            Assert.True(Module_JK_Tabele.Tabele_Czy_Jest_Obiekt("dbo." & Tabela), Tabela)
        Next
        Dim Po_Pierwszym = Kolumny("JK_JPK_")
        Assert.Contains("JK_JPK_KR_PD_ZK|Z_1|2|nvarchar|256|||YES|('')", Po_Pierwszym)
        Assert.Contains("JK_JPK_KR_OiS|SaldoMa|12|decimal||18|2|YES|('0')", Po_Pierwszym)
        Assert.Contains("JK_JPK_PkPiR_v03_Wiersze|K_2|3|date||||YES|", Po_Pierwszym)

        ' A new program version (the flags gone) runs every step again over the existing tables.
        Usun_Znaczniki_Aktualizacji()
        Przygotuj()

        Assert.Empty(Bledy)
        Assert.Equal(Po_Pierwszym, Kolumny("JK_JPK_"))
    End Sub

    <Fact>
    Public Sub Kolumna_o_innym_typie_zostaje_zmieniona_przy_przygotowaniu_tabel()
        Dim KR As New JK_Struktury.JK_JPK_KR_Class
        KR.Tabele_Przygotuj()
        ' A database prepared by an older version, where the currency column was narrower.
        S.Wykonaj(SqlSerwer.Baza_Firmy, "ALTER TABLE dbo.JK_JPK_KR_PlanKont ALTER COLUMN Waluta nvarchar(50) NULL")
        Usun_Znaczniki_Aktualizacji()

        KR.Tabele_Przygotuj()

        Assert.Empty(Bledy)
        Assert.Contains("JK_JPK_KR_PlanKont|Waluta|9|nvarchar|150|||YES|('')", Kolumny("JK_JPK_KR_PlanKont"))
        Assert.DoesNotContain(Kolumny("JK_JPK_KR_PlanKont"), Function(k) k.Contains("TMP_TMP_"))
    End Sub

    <Fact>
    Public Sub Slownik_znacznikow_JPK_KR_PD_laduje_sie_bulk_copy_i_czyta_z_tabeli()
        Dim KR_PD As New JK_Struktury.JK_JPK_KR_PD_Class
        KR_PD.JK_JPK_KR_PD_Tabele_Przygotuj()
        ' Another version of the program prepares the tables again: the dictionary is loaded anew,
        ' not added a second time.
        Usun_Znaczniki_Aktualizacji()
        KR_PD.JK_JPK_KR_PD_Tabele_Przygotuj()

        Dim Slownik = Module_JK_Tabele.Tabela_Select("ZOiS, Znacznik, Opis", "dbo.JK_JPK_KR_PD_Znaczniki", "", "ID")
        Assert.Empty(Bledy)
        Assert.Equal(1050, Slownik.Rows.Count)
        Assert.Equal({131, 205, 209, 39, 109, 85, 244, 28},
                     Slownik.Rows.Cast(Of DataRow)().GroupBy(Function(r) CInt(r("ZOiS"))).OrderBy(Function(g) g.Key).Select(Function(g) g.Count()).ToArray())
        Dim Pierwszy = Slownik.Rows(0)
        Assert.Equal({"1", "B2AI1", "AKTYWA | Kasa, operacje z Bankiem Centralnym | W rachunku bieżącym"}, Pierwszy.ItemArray.Select(Function(v) v.ToString()).ToArray())
        Dim Ostatni = Module_JK_Tabele.Tabela_Select("Opis", "dbo.JK_JPK_KR_PD_Znaczniki", "ZOiS = 8 and Znacznik = 'PD8_PB_2'")
        Assert.Equal("POZABILANSOWE | Kwalifikowane prawa własności intelektualnej (IP Box) – koszty stanowiące koszty uzyskania przychodu", Ostatni.Rows.Cast(Of DataRow)().Single()("Opis"))
    End Sub

    ''' <summary>
    ''' Optima's product groups in CDN.TwrGrupy: group rows (TwG_GIDTyp -16) under the main group
    ''' (number 0), and the rows that put products (TwG_GIDTyp 16) in groups.
    ''' </summary>
    Private Sub Grupy_Towarow_Optimy()
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('CDN.TwrGrupy') IS NOT NULL DROP TABLE CDN.TwrGrupy")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE CDN.TwrGrupy (TwG_TwGID int IDENTITY(1,1) NOT NULL, TwG_GIDTyp smallint NOT NULL, TwG_GIDNumer int NOT NULL, " &
                  "TwG_GrOTyp smallint NOT NULL, TwG_GrONumer int NOT NULL, TwG_Kod nvarchar(50) NULL, TwG_Nazwa nvarchar(255) NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.TwrGrupy (TwG_GIDTyp, TwG_GIDNumer, TwG_GrOTyp, TwG_GrONumer, TwG_Kod, TwG_Nazwa) VALUES " &
                  "(-16, 0, -16, 0, N'GRUPA GŁÓWNA', N'Grupa główna'), (-16, 10, -16, 0, N'Rośliny', N'Rośliny ozdobne'), " &
                  "(-16, 11, -16, 10, N'Kwiaty', N'Kwiaty cięte'), (-16, 12, -16, 0, N'Narzędzia', N'Narzędzia ogrodowe'), " &
                  "(16, 100, -16, 11, N'Kwiaty', N'Kwiaty cięte'), (16, 101, -16, 11, N'Kwiaty', N'Kwiaty cięte'), " &
                  "(16, 100, -16, 12, N'Narzędzia', N'Narzędzia ogrodowe'), (16, 102, -16, 12, N'Narzędzia', N'Narzędzia ogrodowe')")
    End Sub

    <Fact>
    Public Sub Eksport_grup_towarow_oddaje_galaz_od_sciezki_startowej_w_CSV_i_XML()
        Grupy_Towarow_Optimy()
        Dim Grupy As New JK_Struktury.Grupy_Class

        Dim CSV = Grupy.Oddaj_Wsad_Pliku_Grup_OPT_CSV("GRUPA GŁÓWNA\Rośliny", "\", True, False, JK_Struktury.Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Kod,
                                                      JK_Struktury.Grupy_Class._Separator_Kolumn_Enum.Srednik, JK_Struktury.Grupy_Class._Kodowanie_Znakow_Enum.UTF8)
        Dim XML = XDocument.Parse(Grupy.Oddaj_Wsad_Pliku_Grup_OPT_XML("\Grupa główna", "\", False, True, JK_Struktury.Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Nazwa))

        Assert.Empty(Bledy)
        ' The start group and the groups under it, in path order; a sibling branch stays out.
        Assert.Equal("ID;ParentID;Sciezka;Kod;Nazwa" & vbNewLine &
                     "10;0;GRUPA GŁÓWNA\Rośliny\;Rośliny;Rośliny ozdobne" & vbNewLine &
                     "11;10;GRUPA GŁÓWNA\Rośliny\Kwiaty\;Kwiaty;Kwiaty cięte" & vbNewLine, CSV)
        ' Paths of names with the separator in front; the start group itself left out.
        Assert.Equal({"\Grupa główna\Narzędzia ogrodowe\", "\Grupa główna\Rośliny ozdobne\", "\Grupa główna\Rośliny ozdobne\Kwiaty cięte\"},
                     XML.Root.Elements("Grupa").Select(Function(g) g.Element("Sciezka").Value).ToArray())
        Assert.Equal({"12", "10", "11"}, XML.Root.Elements("Grupa").Select(Function(g) g.Element("ID").Value).ToArray())
    End Sub

    <Fact>
    Public Sub Towary_w_grupach_i_grupy_towaru_z_CDN_TwrGrupy()
        Grupy_Towarow_Optimy()
        Dim Grupy As New JK_Struktury.Grupy_Class

        Dim Towary_W_Grupach = Grupy.Oddaj_Liste_ID_Towarow_W_Grupach_OPT("GRUPA GŁÓWNA\Rośliny", JK_Struktury.Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Kod, True, True,
                                                                          JK_Struktury.Grupy_Class._Separator_Kolumn_Enum.Przecinek)
        Dim Grupy_Towaru = Grupy.Oddaj_Liste_Grup_W_Towarze_OPT(100, JK_Struktury.Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Kod, JK_Struktury.Grupy_Class._Separator_Kolumn_Enum.Srednik)

        Assert.Empty(Bledy)
        ' Group 10 holds no products itself; group 12 lies outside the branch.
        Assert.Equal({"11=100,101"}, Towary_W_Grupach.Select(Function(p) p.Key & "=" & p.Value).ToArray())
        Assert.Equal("Kwiaty;Narzędzia", Grupy_Towaru)
    End Sub
End Class
