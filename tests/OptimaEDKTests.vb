Imports FenmeRia

''' <summary>Documents of the extra registers of revenue and costs (EDK) added to Optima (the stand-in).</summary>
<Collection("SQL")>
Public Class OptimaEDKTests
    Inherits Optima_Srodowisko

    Private ReadOnly Dostawca As Integer

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
        ' A contractor with ID above 1, so that its type and ID can't be told apart by value.
        Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod) VALUES ('INNY')")
        Dostawca = Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nip, Knt_NipE) VALUES ('DOSTAWCA', '1234563218', '1234563218')")
        Sql("INSERT INTO CDN.Konta (Acc_Numer) VALUES ('401'), ('202')")
        Sql("INSERT INTO CDN.WalNazwy (WNa_Symbol) VALUES ('PLN')")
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

    ''' <summary>The saved EDK documents (CDN.EwidDodatkowe) with their first extra amount and the contractor's code.</summary>
    Private Function Zapisane() As List(Of DataRow)
        Return Wiersze("SELECT E.*, Knt_Kod, KDD_Kwota, Wn.Acc_Numer AS KontoWn, Ma.Acc_Numer AS KontoMa FROM CDN.EwidDodatkowe E " &
            "LEFT JOIN CDN.Kontrahenci ON Knt_KntID = EDN_PodID LEFT JOIN CDN.KwotyDodatkowe ON KDD_EdnID = EDN_EdnID " &
            "LEFT JOIN CDN.Konta Wn ON Wn.Acc_AccID = KDD_KontoWnID LEFT JOIN CDN.Konta Ma ON Ma.Acc_AccID = KDD_KontoMaID ORDER BY EDN_EdnID").Cast(Of DataRow).ToList
    End Function

    Private Function Numery() As IEnumerable(Of String)
        Return Zapisane().Select(Function(e) CStr(e("EDN_NumerObcy")))
    End Function

    <Fact>
    Public Sub EDK_documents_are_added_to_their_registers_with_contractor_and_amounts()
        Dim Dokumenty As New JK_Struktury.Dokumenty_EDK_Class
        Dokumenty.AddNew(Dokument("K/1/2024", "1234563218", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty, 123.45))
        Dokumenty.AddNew(Dokument("P/7/2024", "5260250274", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Przychody, 50))

        JK_Module_Optima.Dodaj_EDK(Dokumenty, False)

        Assert.Equal({"K/1/2024", "P/7/2024"}, Numery())
        Dim Koszt = Zapisane()(0)
        Assert.Equal(102, CInt(Koszt("EDN_Typ")))
        Assert.Equal("KOSZTY", Koszt("EDN_Rejestr"))
        Assert.Equal(1, CInt(Koszt("EDN_PodmiotTyp")))
        Assert.Equal(Dostawca, CInt(Koszt("EDN_PodID")))
        Assert.Equal(New Date(2024, 3, 4), CDate(Koszt("EDN_DataOpe")))
        Assert.Equal(123.45D, CDec(Koszt("EDN_KwotaRazem")))
        Assert.Equal("401", Koszt("KontoWn"))
        Assert.Equal("202", Koszt("KontoMa"))
        Assert.Equal(123.45D, CDec(Koszt("KDD_Kwota")))
        ' The revenue document's contractor was not in Optima: it is added by its NIP.
        Dim Przychod = Zapisane()(1)
        Assert.Equal(101, CInt(Przychod("EDN_Typ")))
        Assert.Equal("PRZYCHODY", Przychod("EDN_Rejestr"))
        Assert.Equal("5260250274", Przychod("Knt_Kod"))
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
        Assert.DoesNotContain("K/11", Numery())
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
        Assert.Equal({"K/2"}, Numery())
        Assert.True(W_Statusie("Błąd generowania zapisu EDK!"))
    End Sub

End Class
