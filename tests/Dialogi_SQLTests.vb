Imports System.Data.SqlClient
Imports FenmeRia

''' <summary>
''' The dialogs of issue 3 whose jobs go through SQL Server: the checklist and the photo
''' compression settings kept in JK_CFG, the VAT import window with its list of companies from
''' Optima's CDN.Bazy, and the status windows writing to JK_STAT and JK_StatusTree.
''' </summary>
<Collection("SQL")>
Public Class Dialogi_SQLTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The demo reminder may come at any time: the user closes it.</summary>
    Private ReadOnly Demo As IDisposable = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Autor)(Sub(f) Okna.Kliknij(f, "Button1"))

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

End Class
