Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' The program's data behind the start: choosing the company database
''' (JK_Wielofirmowosc_Module over CDN.Bazy), settings in JK_CFG, and the upgrade of the mapping
''' tables (JK_Mapowanie_Sprawdz_Tabele with the Tabela_*_Dodaj_Jezeli_Nie_Ma functions).
''' </summary>
<Collection("SQL")>
Public Class TabeleTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The messages the program showed; each one the user closed.</summary>
    Private ReadOnly Komunikaty As New List(Of String)
    Private ReadOnly Uzytkownik As New List(Of IDisposable)

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
        Uzytkownik.Add(Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1"))
        Uzytkownik.Add(Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                        Komunikaty.Add(f.Label1.Text)
                                                                        SqlSerwer.Zamknij_Komunikat(f, "")
                                                                    End Sub))
        Uzytkownik.Add(Okna.Bezpiecznik(60000))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The company list belonged to this test's window.
        JK_Wielofirmowosc_Module.Control_ComboBox_Bazy_Wielofirmowosc = Nothing
        For Each u In Uzytkownik
            u.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' A window with the company list laid out as in JK_Form_ImportVAT (the program's window that
    ''' offers the list; its own constructor stops at an unfinished grid, see the report).
    ''' </summary>
    Public Class Okno_Z_Lista_Firm
        Inherits Form_Pusta
        Public WithEvents ComboBox_Bazy_Wielofirmowosc As New ComboBox With {.Name = "ComboBox_Bazy_Wielofirmowosc", .DropDownStyle = ComboBoxStyle.DropDownList}
        Sub New()
            Controls.Add(ComboBox_Bazy_Wielofirmowosc)
        End Sub
    End Class

    ''' <summary>The window loads its company list as JK_Form_ImportVAT_Load does.</summary>
    Private Shared Function Otworz_Liste_Firm() As Okno_Z_Lista_Firm
        Dim Okno As New Okno_Z_Lista_Firm
        Okno.Show()
        JK_Wielofirmowosc_Module.JK_OPT_Wielofirmowosc(Okno, False)
        Return Okno
    End Function

    <Fact>
    Public Sub Lista_firm_bez_licencji_z_serwera_producenta_podaje_firme_z_konfiguracji_i_laczy_z_jej_baza()
        ' A second company as Optima's installer adds it: its own database, listed in CDN.Bazy with
        ' its NIP; the configured company has none there (its NIP is read from its own database).
        S.Wykonaj("master", "CREATE DATABASE [CDN_Firma_Druga]")
        S.Wykonaj(SqlSerwer.Baza_KNF, "INSERT INTO CDN.Bazy (Baz_Nazwa, Baz_NazwaBazy, Baz_SerwerBazy, Baz_NazwaSerwera, Baz_NIP) VALUES ('FIRMA_DRUGA', 'CDN_Firma_Druga', '" & S.Adres & "', '" & S.Adres & "', '725-001-02-87')")
        Dim Poprzednie_Polaczenie = Module_JK_Tabele.Connection_Baza
        Try
            Using Rejestr = Klucz_Rejestru.Zachowaj()
                JK_Rejestry.Rejestr_Zapisz("JK_OPT_Wielofirmowosc", "FIRMA_DRUGA")
                __OPT_Aktualna_Baza = ""

                Using Okno = Otworz_Liste_Firm()
                    ' The vendor's licence server (stand-in) licenses neither company: only the
                    ' configured one is offered, chosen, and the list stays shut.
                    Assert.Equal({SqlSerwer.Akronim}, Okno.ComboBox_Bazy_Wielofirmowosc.Items.Cast(Of DictionaryEntry)().Select(Function(d) CStr(d.Key)))
                    Assert.False(Okno.ComboBox_Bazy_Wielofirmowosc.Enabled)
                    Assert.Equal(SqlSerwer.Akronim, Okno.ComboBox_Bazy_Wielofirmowosc.Text)
                End Using

                ' Choosing it opened a new connection to its database and remembered the choice.
                Assert.NotSame(Poprzednie_Polaczenie, Module_JK_Tabele.Connection_Baza)
                Assert.Equal(ConnectionState.Open, Module_JK_Tabele.Connection_Baza.State)
                Assert.Equal(SqlSerwer.Baza_Firmy, Module_JK_Tabele.Connection_Baza.Database)
                Assert.Equal(SqlSerwer.Baza_Firmy, __OPT_Aktualna_Baza)
                Assert.Equal(SqlSerwer.Akronim, __OPT_Aktualna_Baza_Akronim)
                Assert.Equal(SqlSerwer.NIP_Firmy.Replace("-", ""), __OPT_Aktualna_Baza_NIP)
                Assert.Equal(SqlSerwer.Akronim, JK_Rejestry.Rejestr_Odczytaj("JK_OPT_Wielofirmowosc"))
                Assert.Empty(Komunikaty)
            End Using
        Finally
            S.Wykonaj(SqlSerwer.Baza_KNF, "DELETE FROM CDN.Bazy WHERE Baz_Nazwa = 'FIRMA_DRUGA'")
        End Try
    End Sub

    <Fact>
    Public Sub Nieudane_otwarcie_bazy_innej_firmy_zostawia_polaczenie_i_wybor_poprzedniej()
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Okno = Otworz_Liste_Firm()
            Dim Polaczenie = Module_JK_Tabele.Connection_Baza
            ' A company whose database is no longer on the server.
            Okno.ComboBox_Bazy_Wielofirmowosc.Items.Add(New DictionaryEntry("FIRMA_USUNIETA", "CDN_Firma_Usunieta"))
            Okno.ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 1
            Assert.Same(Polaczenie, Module_JK_Tabele.Connection_Baza)
            Assert.Equal(ConnectionState.Open, Polaczenie.State)
            Assert.Equal(SqlSerwer.Akronim, Okno.ComboBox_Bazy_Wielofirmowosc.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Ustawienie_zapisane_w_JK_CFG_odczytuje_sie_dla_wybranej_firmy()
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Okno = Otworz_Liste_Firm()
            Module_JK_Tabele.Tabela_WykonajPolecenie("DELETE FROM dbo.JK_CFG WHERE CFG_Parametr LIKE N'TabeleTests%'", True)
            Dim Tekst = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst
            Dim Lista = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList

            ' As JK_Form_KomprsjaZdjec keeps a control's value: text, for the company chosen in
            ' the list; a second save changes the same setting.
            JK_CFG.JK_CFG_Zapisz("TabeleTests_Przedrostek", "zdj_", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Tekst, Nothing, Nothing)
            JK_CFG.JK_CFG_Zapisz("TabeleTests_Przedrostek", "O'Neil_", "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Tekst, Nothing, Nothing)
            ' As JK_Form_CheckedListBox keeps the ticked items: a list, for the company it is given.
            JK_CFG.JK_CFG_Zapisz("TabeleTests_Kolumny", "Nazwa~NIP", SqlSerwer.Baza_Firmy, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Lista, Nothing, Nothing)

            Assert.Equal("O'Neil_", JK_CFG.JK_CFG_Odczytaj_Wartosc("TabeleTests_Przedrostek", "", ""))
            Dim Przedrostki = JK_CFG.JK_CFG_Odczytaj_ArrayList("TabeleTests_", "", JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zaczyna_Sie_Od, Tekst, "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "0")
            Assert.Equal({"TabeleTests_Przedrostek", "O'Neil_"}, CType(Assert.Single(Przedrostki), Object()).Cast(Of String)())
            Dim Zaznaczone = JK_CFG.JK_CFG_Odczytaj_ArrayList("TabeleTests_Kolumny", SqlSerwer.Baza_Firmy, JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie, Lista, "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "")
            Assert.Equal("Nazwa~NIP", CType(Assert.Single(Zaznaczone), Object())(1))

            ' One row per setting, under the chosen company's database.
            Dim Wiersze = Module_JK_Tabele.Tabela_Select("CFG_Parametr, CFG_Baza, CFG_Typ", "dbo.JK_CFG", "CFG_Parametr LIKE N'TabeleTests%'", "CFG_Parametr", True)
            Assert.Equal({"TabeleTests_Kolumny|" & SqlSerwer.Baza_Firmy & "|CheckBoxList", "TabeleTests_Przedrostek|" & SqlSerwer.Baza_Firmy & "|Tekst"},
                         Wiersze.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)))
            Assert.Empty(Komunikaty)
        End Using
    End Sub

    <Fact>
    Public Sub Odczyt_ustawienia_jako_tekst_nie_nadpisuje_listy_o_tej_samej_nazwie()
        Module_JK_Tabele.Tabela_WykonajPolecenie("DELETE FROM dbo.JK_CFG WHERE CFG_Parametr LIKE N'TabeleTests%'", True)
        Dim Lista = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList

        ' The ticked items kept as a list; a reader of the same name as text finds no text and
        ' keeps its default as text.
        JK_CFG.JK_CFG_Zapisz("TabeleTests_Typ", "Nazwa~NIP", SqlSerwer.Baza_Firmy, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Lista, Nothing, Nothing)
        Assert.Equal("5", JK_CFG.JK_CFG_Odczytaj_Wartosc("TabeleTests_Typ", SqlSerwer.Baza_Firmy, "5"))

        Dim Zaznaczone = JK_CFG.JK_CFG_Odczytaj_ArrayList("TabeleTests_Typ", SqlSerwer.Baza_Firmy, JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie, Lista, "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "")
        Assert.Equal("Nazwa~NIP", CType(Assert.Single(Zaznaczone), Object())(1))
        Assert.Equal("5", JK_CFG.JK_CFG_Odczytaj_Wartosc("TabeleTests_Typ", SqlSerwer.Baza_Firmy, "6"))
    End Sub

    <Fact>
    Public Sub Aktualizacja_tabel_mapowan_dodaje_kolumne_do_starszej_tabeli_a_ponowna_niczego_nie_zmienia()
        ' The mapping table as an earlier version left it (without the company's acronym), with a
        ' mapping in it; no table of mapping elements yet.
        For Each Tabela In {"JK_Mapowania_Elem", "JK_Mapowania"}
            S.Wykonaj(SqlSerwer.Baza_KNF, "IF OBJECT_ID('dbo." & Tabela & "') IS NOT NULL DROP TABLE dbo." & Tabela)
        Next
        S.Wykonaj(SqlSerwer.Baza_KNF, "CREATE TABLE dbo.JK_Mapowania (JK_Mapowania_ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, JK_Mapowania_Aplikacja nvarchar(50) NOT NULL, " &
                  "JK_Mapowania_Symbol nvarchar(250) NOT NULL, JK_Mapowania_Format nvarchar(50) NOT NULL, JK_Mapowania_KodowanieZnakow nvarchar(50) NOT NULL, " &
                  "JK_Mapowania_Separator nvarchar(1) NOT NULL, JK_Mapowania_Nazwa_Arkusza nvarchar(50) NOT NULL)")
        S.Wykonaj(SqlSerwer.Baza_KNF, "INSERT INTO dbo.JK_Mapowania (JK_Mapowania_Aplikacja, JK_Mapowania_Symbol, JK_Mapowania_Format, JK_Mapowania_KodowanieZnakow, JK_Mapowania_Separator, JK_Mapowania_Nazwa_Arkusza) " &
                  "VALUES ('FenmeRia', 'KONTRAHENCI', 'CSV', 'UTF-8', ';', '')")
        Dim Struktura = Function() String.Join(vbLf,
            Module_JK_Tabele.Tabela_Select("TABLE_NAME, ORDINAL_POSITION, COLUMN_NAME, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, IS_NULLABLE, COLUMN_DEFAULT", "INFORMATION_SCHEMA.COLUMNS",
                                           "TABLE_NAME LIKE N'JK[_]Mapowania%'", "TABLE_NAME, ORDINAL_POSITION", True).Rows.Cast(Of DataRow)().
                Concat(Module_JK_Tabele.Tabela_Select("name", "sys.objects", "type = 'D' AND name LIKE N'DF[_]JK[_]Mapowania%'", "name", True).Rows.Cast(Of DataRow)()).
                Select(Function(r) String.Join("|", r.ItemArray)))
        Using Rejestr = Klucz_Rejestru.Zachowaj()
            ' This version of the program has not checked these tables yet.
            Registry.CurrentUser.DeleteSubKeyTree(SqlSerwer.Sciezka_Rejestru & "\Aktualizacje tabel", False)

            Assert.True(Module_JK_Tabele.JK_Mapowanie_Sprawdz_Tabele(True, True))

            Dim Mapowanie = Module_JK_Tabele.Tabela_Select("JK_Mapowania_Symbol, JK_Mapowania_Akronim_Bazy", "dbo.JK_Mapowania", "", "", True)
            Assert.Equal({"KONTRAHENCI", SqlSerwer.Akronim}, Assert.Single(Mapowanie.Rows.Cast(Of DataRow)()).ItemArray.Cast(Of String)())
            Assert.True(Module_JK_Tabele.Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania_Elem", True))
            Dim Po_Pierwszej = Struktura()

            ' The next version of the program checks them again: nothing to change.
            Registry.CurrentUser.DeleteSubKeyTree(SqlSerwer.Sciezka_Rejestru & "\Aktualizacje tabel", False)
            Assert.True(Module_JK_Tabele.JK_Mapowanie_Sprawdz_Tabele(True, True))

            Assert.Equal(Po_Pierwszej, Struktura())
            Assert.Empty(Komunikaty)
        End Using
    End Sub

End Class
