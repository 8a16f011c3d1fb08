Imports FenmeRia

''' <summary>Documents of the extra registers of revenue and costs (EDK) added to Optima (the stand-in).</summary>
Public Class OptimaEDKTests
    Inherits Optima_Srodowisko

    Private ReadOnly Dostawca As CDN.Kontrahent

    Public Sub New()
        ' A contractor with ID above 1, so that its type and ID can't be told apart by value.
        Firma.Dodaj(New CDN.Kontrahent With {.Akronim = "INNY"})
        Dostawca = Firma.Dodaj(New CDN.Kontrahent With {.Akronim = "DOSTAWCA", .NipE = "1234563218"})
        Firma.Dodaj(New CDN.Konto With {.Numer = "401"})
        Firma.Dodaj(New CDN.Konto With {.Numer = "202"})
        Firma.Dodaj(New CDN.Waluta With {.Symbol = "PLN"})
        Assert.True(Zaloguj())
    End Sub

    Private Shared Function Dokument(Numer As String, Nip As String, Rejestr As JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru, Kwota As Double) As JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class
        Dim D As New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class
        D.NrDokumentu = Numer
        D.Podmiot = New JK_Struktury.Podmiot(True)
        D.Podmiot.NIP_rozbij_na_NIP_i_kraj(Nip)
        D.Podmiot.Nazwa_rozbij_na_123("Firma " & Nip)
        D.TypRejestru = Rejestr
        D.DataWystawienia = New Date(2024, 3, 5)
        D.DataOperacji = New Date(2024, 3, 4)
        D.Kwota = Kwota
        D.Magazyn_Zrodlowy = "MAG"
        D.Magazyn_Docelowy = ""
        D.KwotyDodatkowe = {New JK_Struktury.KwotyDodatkowe_Class.KwotaDodatkowa_Class(True) With {.Konto_WN = "401", .Konto_MA = "202", .Kwota = Kwota, .Waluta = "PLN"}}
        Return D
    End Function

    Private Function Zapisane() As List(Of CDN.EwidencjaDodatkowa)
        Return Firma.Lista(Of CDN.EwidencjaDodatkowa)()
    End Function

    <Fact>
    Public Sub EDK_documents_are_added_to_their_registers_with_contractor_and_amounts()
        Dim Dokumenty As New JK_Struktury.Dokumenty_EDK_Class
        Dokumenty.AddNew(Dokument("K/1/2024", "1234563218", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty, 123.45))
        Dokumenty.AddNew(Dokument("P/7/2024", "5260250274", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Przychody, 50))

        JK_Module_Optima.Dodaj_EDK(Dokumenty, False)

        Assert.Equal({"K/1/2024", "P/7/2024"}, Zapisane().Select(Function(e) e.NumerObcy))
        Dim Koszt As CDN.EwidencjaDodatkowa = Zapisane()(0)
        Assert.Equal(102, Koszt.Typ)
        Assert.Equal("KOSZTY", Koszt.Rejestr)
        Assert.Same(Dostawca, Koszt.Podmiot)
        Assert.Equal(1, Koszt.PodmiotTyp)
        Assert.Equal(Dostawca.ID, Koszt.PodID)
        Assert.Equal(New Date(2024, 3, 4), Koszt.DataOpe)
        Assert.Equal(123.45D, Koszt.KwotaRazem)
        Dim Kwota As CDN.KwotaDodatkowa = Assert.Single(Koszt.KwotyDodatkowe.Lista)
        Assert.Equal("401", Kwota.KontoWn.Numer)
        Assert.Equal("202", Kwota.KontoMa.Numer)
        Assert.Equal(123.45D, Kwota.Kwota)
        ' The revenue document's contractor was not in Optima: it is added by its NIP.
        Dim Przychod As CDN.EwidencjaDodatkowa = Zapisane()(1)
        Assert.Equal(101, Przychod.Typ)
        Assert.Equal("PRZYCHODY", Przychod.Rejestr)
        Assert.Equal("5260250274", Przychod.Podmiot.Akronim)
    End Sub

    <Fact>
    Public Sub Demo_version_adds_at_most_10_EDK_documents()
        Assert.True(Module_JK_Licencja._Czy_Wersja_Demo)
        Dim Dokumenty As New JK_Struktury.Dokumenty_EDK_Class
        For i = 1 To 11
            Dokumenty.AddNew(Dokument("K/" & i, "1234563218", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty, i))
        Next

        JK_Module_Optima.Dodaj_EDK(Dokumenty, False)

        Assert.Equal(10, Zapisane().Count)
        Assert.DoesNotContain("K/11", Zapisane().Select(Function(e) e.NumerObcy))
    End Sub

    <Fact>
    Public Sub EDK_document_that_fails_is_skipped_and_the_rest_are_added()
        Dim Dokumenty As New JK_Struktury.Dokumenty_EDK_Class
        Dim Zle = Dokument("K/1", "1234563218", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty, 10)
        Zle.KwotyDodatkowe(0).Konto_WN = "999"
        Dokumenty.AddNew(Zle)
        Dokumenty.AddNew(Dokument("K/2", "1234563218", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty, 20))

        JK_Module_Optima.Dodaj_EDK(Dokumenty, False)

        ' The account 999 is not in Optima: that document is reported and not saved.
        Assert.Equal({"K/2"}, Zapisane().Select(Function(e) e.NumerObcy))
        Assert.True(W_Statusie("Błąd generowania zapisu EDK!"))
    End Sub

End Class
