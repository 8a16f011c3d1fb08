Imports System.Data.SqlClient
Imports FenmeRia

''' <summary>
''' The dialogs whose jobs go through SQL Server: the checklist and the photo
''' compression settings kept in JK_CFG, the VAT import window with its list of companies from
''' Optima's CDN.Bazy, the status windows writing to JK_STAT and JK_StatusTree, and the mapping
''' window's saving.
''' </summary>
<Collection("SQL")>
Public Class Dialogi_SQLTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The demo reminder may come at any time: the user closes it.</summary>
    Private ReadOnly Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Demo.Dispose()
    End Sub

    ''' <summary>A value read straight from the server, as an administrator would look.</summary>
    Private Function Odczytaj(baza As String, sql As String) As DataTable
        Dim Wynik As New DataTable
        Using c As New SqlConnection("Data Source=" & S.Adres & ";Initial Catalog=" & baza & ";user id=sa;password=test"),
              a As New SqlDataAdapter(sql, c)
            a.Fill(Wynik)
        End Using
        Return Wynik
    End Function

    ''' <summary>
    ''' The checklist reads its ticks from a JK_CFG parameter; what the user ticks and saves with OK
    ''' comes back ticked the next time it opens, and an item the list doesn't hold is added ticked.
    ''' </summary>
    <Fact>
    Public Sub CheckedListBox_zapisuje_zaznaczenia_w_JK_CFG_i_pokazuje_je_przy_nastepnym_otwarciu()
        Dim Parametr As String = "Kolumny_" & Guid.NewGuid.ToString("N")
        Using Limit = Okna.Bezpiecznik()
            Using f As New JK_Form_CheckedListBox With {.Pokaz_Przycisk_OK = True}
                For Each Nazwa In {"Netto", "VAT", "Brutto"}
                    f.Item_Add(Nazwa, False)
                Next
                Assert.Empty(f.Item_Read_From_CFG(SqlSerwer.Baza_Firmy, Parametr, JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie))
                Okna.Gdy_Otwarte(Of JK_Form_CheckedListBox)(Sub(o)
                                                               o.CheckedListBox.SetItemChecked(0, True)
                                                               o.CheckedListBox.SetItemChecked(2, True)
                                                               Okna.Kliknij(o, "Button_OK")
                                                           End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
            End Using
            Assert.Equal("Netto~Brutto", Odczytaj(SqlSerwer.Baza_KNF, "SELECT CFG_Wartosc FROM dbo.JK_CFG WHERE CFG_Parametr = '" & Parametr & "'").Rows(0)(0))

            ' Opened again: the saved items are ticked, the others not.
            Using f As New JK_Form_CheckedListBox
                For Each Nazwa In {"Netto", "VAT", "Brutto"}
                    f.Item_Add(Nazwa, False)
                Next
                Assert.Equal({"Netto", "Brutto"}, f.Item_Read_From_CFG(SqlSerwer.Baza_Firmy, Parametr, JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie))
                Assert.Equal({"Netto", "Brutto"}, f.Item_GetChecked().Select(Function(i) CStr(i._Items)))
                Assert.Equal(3, f.CheckedListBox.Items.Count)
            End Using

            ' An empty list shows the saved items alone, ticked.
            Using f As New JK_Form_CheckedListBox
                f.Item_Read_From_CFG(SqlSerwer.Baza_Firmy, Parametr, JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie)
                Assert.Equal({"Netto", "Brutto"}, f.CheckedListBox.Items.Cast(Of String)())
                Assert.Equal(2, f.CheckedListBox.CheckedItems.Count)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The photo compression settings window: its first opening stores the defaults in JK_CFG
    ''' (one parameter per control, for the current company), every change the user makes is stored
    ''' at once, and the next opening shows what was stored.
    ''' </summary>
    <Fact>
    Public Sub KomprsjaZdjec_zapisuje_ustawienia_w_JK_CFG_i_pokazuje_je_przy_nastepnym_otwarciu()
        S.Wykonaj(SqlSerwer.Baza_KNF, "DELETE FROM dbo.JK_CFG WHERE CFG_Parametr LIKE 'JK_Form_KomprsjaZdjec_%'")
        Dim Zapisane = Function() Odczytaj(SqlSerwer.Baza_KNF, "SELECT CFG_Parametr, CFG_Wartosc, CFG_Baza FROM dbo.JK_CFG WHERE CFG_Parametr LIKE 'JK_Form_KomprsjaZdjec_%'").
                           Rows.Cast(Of DataRow)().ToDictionary(Function(r) CStr(r(0)), Function(r) CStr(r(1)) & "|" & CStr(r(2)))
        Using Limit = Okna.Bezpiecznik()
            Using f As New JK_Form_KomprsjaZdjec
                ' The defaults of the window, for the connected company's database.
                Dim Domyslne = Zapisane()
                Assert.Equal(12, Domyslne.Count)
                Assert.Equal("0|" & SqlSerwer.Baza_Firmy, Domyslne("JK_Form_KomprsjaZdjec_"))
                Assert.Equal("1|" & SqlSerwer.Baza_Firmy, Domyslne("JK_Form_KomprsjaZdjec_Wymiary"))
                Assert.Equal("190000|" & SqlSerwer.Baza_Firmy, Domyslne("JK_Form_KomprsjaZdjec_WielkoscwBajtach"))

                Okna.Gdy_Otwarte(Of JK_Form_KomprsjaZdjec)(
                    Sub(o)
                        o.JK_Form_KomprsjaZdjec_.Checked = True
                        o.JK_Form_KomprsjaZdjec_Waga.Checked = True
                        o.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value = 250000
                        o.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Checked = True
                        o.JK_Form_KomprsjaZdjec_Postep_Kompresji.Value = 10
                        o.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Focus()
                        o.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Text = "m_"
                        o.JK_Form_KomprsjaZdjec_Postep_Kompresji.Focus()
                        Okna.Kliknij(o, "TSSL_Zamknij")
                    End Sub)
                f.ShowDialog()
            End Using
            Dim Po_Zmianach = Zapisane()
            Assert.Equal("1", Po_Zmianach("JK_Form_KomprsjaZdjec_").Split("|"c)(0))
            Assert.Equal("1", Po_Zmianach("JK_Form_KomprsjaZdjec_Waga").Split("|"c)(0))
            Assert.Equal("0", Po_Zmianach("JK_Form_KomprsjaZdjec_Wymiary").Split("|"c)(0))
            Assert.Equal("250000", Po_Zmianach("JK_Form_KomprsjaZdjec_WielkoscwBajtach").Split("|"c)(0))
            Assert.Equal("m_", Po_Zmianach("JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku").Split("|"c)(0))

            ' Opened again: the window shows the stored settings and stores nothing anew.
            Using f As New JK_Form_KomprsjaZdjec
                Okna.Gdy_Otwarte(Of JK_Form_KomprsjaZdjec)(Sub(o) Okna.Kliknij(o, "TSSL_Zamknij"))
                f.ShowDialog()
                Assert.True(f.JK_Form_KomprsjaZdjec_.Checked)
                Assert.True(f.JK_Form_KomprsjaZdjec_Waga.Checked)
                Assert.False(f.JK_Form_KomprsjaZdjec_Wymiary.Checked)
                Assert.True(f.JK_Form_KomprsjaZdjec_ObaWymiary.Checked)
                Assert.True(f.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Checked)
                Assert.False(f.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Checked)
                Assert.Equal(250000D, f.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value)
                Assert.Equal(10D, f.JK_Form_KomprsjaZdjec_Postep_Kompresji.Value)
                Assert.Equal("m_", f.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Text)
            End Using
            Assert.Equal(Po_Zmianach, Zapisane())
        End Using
    End Sub

    ''' <summary>
    ''' The VAT import window lists the company of Optima's CDN.Bazy it works on and the import
    ''' formats installed beside the program (the vendor's JK_ImportVAT* programs with their path in
    ''' the registry and their .exe there): one for another version of Optima is marked red and
    ''' can't be chosen, the other enables reading a file.
    ''' </summary>
    <Fact>
    Public Sub ImportVAT_pokazuje_firme_i_zainstalowane_formaty_importu()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ImportVAT_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Dim Wersja_Optimy As String = GetType(JK_Module_Optima).Assembly.GetName.Version.ToString
        ' What the installers of the formats leave: the program's path and the Optima version it is for.
        ' Mono's registry gives key names in lower case and its file names are case-sensitive, so the
        ' programs' names here are in lower case (on Windows the case doesn't matter).
        Dim Formaty = {({"jk_importvat_epp", Wersja_Optimy, "tak"}), ({"jk_importvat_csv", "2023.0.1.0", "tak"}), ({"jk_importvat_xml", Wersja_Optimy, "nie"})}
        For Each Wpis In Formaty
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("GarlaTo\" & Wpis(0))
                k.SetValue("Ścieżka do programu", Folder & "\")
                k.SetValue("Wersja", Wpis(1))
            End Using
            If Wpis(2) = "tak" Then IO.File.WriteAllBytes(IO.Path.Combine(Folder, Wpis(0) & ".exe"), {})
        Next
        ' Optima keeps the NIP of each company in its list of companies too.
        S.Wykonaj(SqlSerwer.Baza_KNF, "UPDATE CDN.Bazy SET Baz_NIP = '" & SqlSerwer.NIP_Firmy & "' WHERE Baz_Nazwa = '" & SqlSerwer.Akronim & "'")
        Dim Komunikaty As New List(Of String)
        Dim Lista As List(Of JK_RB) = Nothing
        Dim Firmy As String() = Nothing
        Dim Wczytaj_Po_Wyborze As New List(Of Boolean)
        Try
            Using Limit = Okna.Bezpiecznik(30000),
                  K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                       Komunikaty.Add(f.Label1.Text)
                                                                       SqlSerwer.Zamknij_Komunikat(f, "")
                                                                   End Sub),
                  M = Okna.Zawsze_Gdy_Otwarte(Of Form)(Sub(f) If f.GetType().Name = "MessageBoxForm" Then f.Close())
                Using f As New JK_Form_ImportVAT
                    ' Once the window has loaded, the user looks at it, chooses each format, and closes it.
                    AddHandler f.Shown, Sub()
                                            Firmy = f.ComboBox_Bazy_Wielofirmowosc.Items.Cast(Of DictionaryEntry)().Select(Function(d) Convert.ToString(d.Key) & "=" & Convert.ToString(d.Value)).ToArray()
                                            Lista = f.FlowLayoutPanel_Co_Importowac.Controls.OfType(Of JK_RB)().ToList()
                                            For Each Wpis In Lista
                                                Wpis.RadioButton1.Checked = True
                                                Wczytaj_Po_Wyborze.Add(f.Button_Wczytaj.Enabled AndAlso Wpis.RadioButton1.Checked)
                                            Next
                                            f.BeginInvoke(New Action(Sub() Okna.Kliknij(f, "TSSL_Zamknij")))
                                        End Sub
                    f.ShowDialog()
                End Using
            End Using
        Finally
            For Each Wpis In Formaty
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("GarlaTo\" & Wpis(0), False)
            Next
            IO.Directory.Delete(Folder, True)
            S.Wykonaj(SqlSerwer.Baza_KNF, "UPDATE CDN.Bazy SET Baz_NIP = NULL")
        End Try

        Assert.True(Komunikaty.Count = 0, String.Join(vbLf & "----" & vbLf, Komunikaty))
        Assert.Equal({SqlSerwer.Akronim & "=" & SqlSerwer.Baza_Firmy}, Firmy)
        Assert.Equal(2, Lista.Count)
        Dim EPP = Lista.Single(Function(r) r.RB_Text.StartsWith("jk_importvat_epp"))
        Dim CSV = Lista.Single(Function(r) r.RB_Text.StartsWith("jk_importvat_csv"))
        Assert.Equal(Color.Green, EPP.RB_ForeColor)
        Assert.Equal(Color.Red, CSV.RB_ForeColor)
        Assert.EndsWith("DEMO", EPP.RB_Text)
        Assert.Contains("zła wersja: 2023.0.1.0", CSV.RB_Text)
        Assert.Equal({True, False}, If(Lista(0) Is EPP, Wczytaj_Po_Wyborze, Wczytaj_Po_Wyborze.AsEnumerable().Reverse()))
    End Sub

    ''' <summary>
    ''' With the program connected, the status window keeps every message of the run in the
    ''' company's JK_STAT (its code and the run's identifier), and the status tree keeps its nodes in
    ''' JK_StatusTree under the IDs the database gave them, changes included.
    ''' </summary>
    <Fact>
    Public Sub Status_i_drzewo_statusu_zapisuja_komunikaty_w_bazie_firmy()
        Dim Identyfikator As String = Module_Form_Status.STAT_Identyfikator
        Dim Bledow As Integer = Module_Form_Status.Form_Status_Bledow
        Dim Blad As Boolean = Module_Form_Status.Form_Status_Status_Blad
        Module_Form_Status.STAT_Identyfikator = "test_" & Guid.NewGuid.ToString("N")
        Try
            Using Limit = Okna.Bezpiecznik()
                Form_Status_Dodaj_Opis("#SImport faktur")
                Form_Status_Dodaj_Opis("#CNie zapisano dokumentu", False, "FV/3")
                Dim STAT = Odczytaj(SqlSerwer.Baza_Firmy, "SELECT STAT_Komunikat, STAT_Status FROM dbo.JK_STAT WHERE STAT_Identyfikator = '" & Module_Form_Status.STAT_Identyfikator & "' ORDER BY STAT_ID")
                Assert.Equal({"Import faktur|6", "FV/3" & vbCrLf & "Nie zapisano dokumentu|1"}, STAT.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "|" & r(1)))

                ' A run whose tree messages all come after the connection (the numbers that messages from
                ' before it keep may be given by the database again, and then the two part ways).
                If Not IsNothing(Module_Form_StatusTree.Form_StatusTree_Okno) Then Module_Form_StatusTree.Form_StatusTree_Okno.Close()
                Module_Form_StatusTree.Form_StatusTree_Tabela.Clear()
                Dim Import_ = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "Import faktur", JK_TreeView._TN_Poziom.Top_of_Top, 0, JK_Funkcje_Graficzne._TN_Image.Puste, False, JK_Funkcje_Graficzne._Tlo.Bialy)
                Dim FV = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "FV/3 bez kontrahenta", JK_TreeView._TN_Poziom.Current_Node, 0, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony)
                Form_StatusTree_Opis_Zmien(JK_TreeView._TN_Status.Normalny, "FV/3 zapisana", JK_TreeView._TN_Poziom.Specific_Node, FV, JK_Funkcje_Graficzne._TN_Image.OK, False, JK_Funkcje_Graficzne._Tlo.Zielony)
                Dim Drzewo = Odczytaj(SqlSerwer.Baza_Firmy, "SELECT StatusTree_ID, StatusTree_ParentID, StatusTree_Komunikat, StatusTree_Status FROM dbo.JK_StatusTree WHERE StatusTree_ID IN (" & Import_ & ", " & FV & ") ORDER BY StatusTree_ID")
                Assert.Equal({Import_ & "|-1|Import faktur|" & CInt(JK_Funkcje_Graficzne._Tlo.Bialy), FV & "|" & Import_ & "|FV/3 zapisana|" & CInt(JK_Funkcje_Graficzne._Tlo.Zielony)},
                             Drzewo.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "|" & r(1) & "|" & r(2) & "|" & r(3)))
            End Using
        Finally
            If Not IsNothing(Module_Form_Status.Form_Status_Okno) Then Module_Form_Status.Form_Status_Okno.Close()
            If Not IsNothing(Module_Form_StatusTree.Form_StatusTree_Okno) Then Module_Form_StatusTree.Form_StatusTree_Okno.Close()
            Module_Form_Status.STAT_Identyfikator = Identyfikator
            Module_Form_Status.Form_Status_Bledow = Bledow
            Module_Form_Status.Form_Status_Status_Blad = Blad
        End Try
    End Sub

    ''' <summary>Makes the first visible cell of row i the grid's current cell, as the user's click does.</summary>
    Private Shared Sub Wybierz(g As DataGridView, i As Integer)
        g.CurrentCell = g.Rows(i).Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
    End Sub

    ''' <summary>
    ''' The mapping window: the user maps two pairs and saves, then removes one and saves again
    ''' (the save first deletes the set's stored pairs through a join); the removed pair stays removed.
    ''' </summary>
    <Fact>
    Public Sub Mapowanie_slim_usunieta_para_nie_wraca_po_zapisie()
        Dim Symbol As String = "Test_" & Guid.NewGuid.ToString("N")
        Dim Komunikaty As New List(Of String)
        Using Limit = Okna.Bezpiecznik(),
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                   Komunikaty.Add(f.Label1.Text)
                                                                   SqlSerwer.Zamknij_Komunikat(f, "")
                                                               End Sub)
            Using f As New JK_Form_Mapowanie_slim With {.Mapowania_Symbol = Symbol, .Mapowania_Format = "CSV",
                .Wartosci_Gora = New List(Of String) From {"NIP", "Nazwa"}, .Wartosci_Dol = New List(Of String) From {"Knt_NIP", "Knt_Nazwa"}}
                Okna.Gdy_Otwarte(Of JK_Form_Mapowanie_slim)(
                    Sub(o)
                        For i = 0 To 1
                            Wybierz(o.DGV_Kolumny, i) : Wybierz(o.DGV_Lewe_Dol, i)
                            Okna.Kliknij(o, "Button_Mapuj")
                        Next
                        Okna.Kliknij(o, "Button_Zapisz")
                        Wybierz(o.DGV_Prawe, o.DGV_Prawe.Rows.Cast(Of DataGridViewRow)().First(Function(r) "NIP".Equals(r.Cells("DGV_Prawe_WLewa").Value)).Index)
                        Okna.Kliknij(o, "Button_Mapuj_Usun")
                        Okna.Kliknij(o, "Button_Zapisz")
                        o.Close()
                    End Sub)
                f.ShowDialog()
            End Using
        End Using
        Assert.Empty(Komunikaty)
        Dim Pary = Odczytaj(SqlSerwer.Baza_KNF, "SELECT e.JK_Mapowania_WartoscLewa, e.JK_Mapowania_WartoscPrawa FROM dbo.JK_Mapowania_Elem e INNER JOIN dbo.JK_Mapowania m ON m.JK_Mapowania_ID = e.JK_MapowaniaID WHERE m.JK_Mapowania_Symbol = '" & Symbol & "'")
        Assert.Equal({"Nazwa=Knt_Nazwa"}, Pary.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "=" & r(1)))
    End Sub

    ''' <summary>
    ''' A caller's own application name: the saved pair shows again after the save, and saving twice
    ''' keeps one header stored under that name.
    ''' </summary>
    <Fact>
    Public Sub Mapowanie_slim_zapisuje_pod_aplikacja_wolajacego()
        Dim Symbol As String = "Test_" & Guid.NewGuid.ToString("N")
        Dim Po_Zapisie As Integer = -1
        Using Limit = Okna.Bezpiecznik(),
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, ""))
            Using f As New JK_Form_Mapowanie_slim With {.Mapowania_Symbol = Symbol, .Mapowania_Format = "CSV", .Mapowania_Aplikacja = "Import_Testowy",
                .Wartosci_Gora = New List(Of String) From {"NIP", "Nazwa"}, .Wartosci_Dol = New List(Of String) From {"Knt_NIP", "Knt_Nazwa"}}
                Okna.Gdy_Otwarte(Of JK_Form_Mapowanie_slim)(
                    Sub(o)
                        Wybierz(o.DGV_Kolumny, 0) : Wybierz(o.DGV_Lewe_Dol, 0)
                        Okna.Kliknij(o, "Button_Mapuj")
                        Okna.Kliknij(o, "Button_Zapisz")
                        Po_Zapisie = o.DGV_Prawe.Rows.Count
                        Wybierz(o.DGV_Kolumny, 1) : Wybierz(o.DGV_Lewe_Dol, 1)
                        Okna.Kliknij(o, "Button_Mapuj")
                        Okna.Kliknij(o, "Button_Zapisz")
                        o.Close()
                    End Sub)
                f.ShowDialog()
            End Using
        End Using
        Assert.Equal(1, Po_Zapisie)
        Dim Naglowki = Odczytaj(SqlSerwer.Baza_KNF, "SELECT JK_Mapowania_Aplikacja FROM dbo.JK_Mapowania WHERE JK_Mapowania_Symbol = '" & Symbol & "'")
        Assert.Equal({"Import_Testowy"}, Naglowki.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
    End Sub

End Class
