Imports FenmeRia

''' <summary>
''' The Optima jobs that read Optima's own tables by SQL next to its COM objects (the Optima
''' stand-in, whose objects are rows of the same tables): converting a document, the advance
''' invoice of a pro-forma, the status and duplicate checks of orders by foreign number, the
''' contractor of a VAT document found by NIP. Optima's data are set up through SQL.
''' </summary>
<Collection("SQL")>
Public Class Optima_SQLTests
    Inherits Optima_Srodowisko

    Private ReadOnly Okno_Komunikatu As IDisposable = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, ""))

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
    End Sub

    Private Shared Function Zamowienia(ParamArray Numery() As String) As JK_Struktury.Dokumenty_HA_Class
        Dim Lista As New JK_Struktury.Dokumenty_HA_Class
        For Each Numer In Numery
            Lista.AddNew(New JK_Struktury.Dokument_HA_Class With {.NumerObcyDokumentu = Numer})
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Orders from customers (RO, type 308) Optima holds with their foreign numbers (IDs 1-3), each
    ''' with the attribute of the application that imported it (APLIKACJA, DeA 1) and a status (STATUS, DeA 2).
    ''' </summary>
    Private Sub Zamowienia_W_Optimie()
        Dim Aplikacja As String = GetType(Form_Glowna).Assembly.GetName().Name
        Sql("INSERT INTO CDN.DefAtrybuty (DeA_Kod) VALUES ('APLIKACJA'), ('STATUS')")
        Sql("INSERT INTO CDN.TraNag (TrN_TypDokumentu, TrN_Bufor, TrN_NumerString, TrN_NumerObcy) VALUES (308, 0, 'RO/@numer/@rok', 'SKLEP/1 '), " &
            "(308, 0, 'RO/@numer/@rok', 'SKLEP/2'), (302, 0, 'FA/@numer/@rok', 'SKLEP/3')")
        Sql("INSERT INTO CDN.DokAtrybuty (DAt_TrNId, DAt_DeAId, DAt_Kod, DAt_WartoscTxt) VALUES " &
            "(1, 1, 'APLIKACJA', '" & Aplikacja & " 1.0'), (1, 2, 'STATUS', 'Zrealizowane'), (2, 1, 'APLIKACJA', 'Inny program'), (3, 1, 'APLIKACJA', '" & Aplikacja & "')")
    End Sub

    ''' <summary>
    ''' A document of that type in Optima with one position (3 x 10.00, VAT 23%) for the unspecified
    ''' contractor, and the definition of invoices (FA, type 302); gives its ID.
    ''' </summary>
    Private Function Dokument_W_Optimie(Typ As Integer, Bufor As Integer) As Integer
        Dim Towar = Sql("INSERT INTO CDN.Towary (Twr_Kod, Twr_Nazwa, Twr_Stawka) VALUES ('T1', 'Towar 1', 23)")
        Sql("INSERT INTO CDN.DokDefinicje (DDf_Symbol, DDf_Klasa) VALUES ('FA', 302)")
        Dim ID = Sql("INSERT INTO CDN.TraNag (TrN_TypDokumentu, TrN_Bufor, TrN_NumerPelny, TrN_PlatnikID, TrN_PodID) VALUES (" & Typ & ", " & Bufor & ", 'DOK/1/2025', 1, 1)")
        Sql("INSERT INTO CDN.TraElem (TrE_TrNId, TrE_Lp, TrE_TwrId, TrE_TwrNazwa, TrE_JM, TrE_Ilosc, TrE_Stawka, TrE_Cena0) VALUES (" & ID & ", 1, " & Towar & ", 'Towar 1', 'szt', 3, 23, 10)")
        Return ID
    End Function

    <Fact>
    Public Sub Document_out_of_the_buffer_is_converted_to_the_new_type()
        Dim Zamowienie = Dokument_W_Optimie(308, 0)
        Assert.True(Zaloguj())

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().przeksztalc_dokumentHA(JK_Module_Optima.JK_OPT_Sesja, Zamowienie, 302)

        Assert.Equal("Przekształcono dokument poprawnie.", Wynik.za)
        Dim Faktura = Wiersze("SELECT * FROM CDN.TraNag WHERE TrN_TrNID = " & Wynik.new_ID)(0)
        Assert.Equal(302, CInt(Faktura("TrN_TypDokumentu")))
        Assert.Equal(Zamowienie, CInt(Faktura("TrN_OryginalID")))
        Assert.Equal("FA/1/" & Today.Year, Faktura("TrN_NumerPelny"))
        Assert.Equal(36.9D, CDec(Faktura("TrN_RazemBruttoWal")))
    End Sub

    <Fact>
    Public Sub Document_in_the_buffer_is_not_converted()
        Dim Zamowienie = Dokument_W_Optimie(308, 1)
        Assert.True(Zaloguj())

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().przeksztalc_dokumentHA(JK_Module_Optima.JK_OPT_Sesja, Zamowienie, 302)

        Assert.Equal(-1, Wynik.new_ID)
        Assert.Contains("Dokument jest w Buforze!", Wynik.za)
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM CDN.TraNag"))
    End Sub

    <Fact>
    Public Sub Advance_invoice_of_a_pro_forma_takes_its_share_and_the_next_one_is_limited_to_the_rest()
        ' A pro-forma (type 320) of gross 36.90; the first advance is 20.00 of it.
        Dim Proforma = Dokument_W_Optimie(320, 0)
        Assert.True(Zaloguj())
        Dim Konwersja As New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow()

        Dim Wynik = Konwersja.przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert(JK_Module_Optima.JK_OPT_Sesja, Proforma, 20, {}, False)

        Dim Zaliczka = Wiersze("SELECT TrN_TypDokumentu, TrN_OryginalID, TrN_Bufor, TrV_NettoWal, TrV_VatWal FROM CDN.TraNag INNER JOIN CDN.TraVaT ON TrV_TrNID = TrN_TrNID WHERE TrN_TrNID = " & Wynik.new_ID)(0)
        Assert.Equal(Proforma, CInt(Zaliczka("TrN_OryginalID")))
        Assert.Equal(20D, CDec(Zaliczka("TrV_NettoWal")) + CDec(Zaliczka("TrV_VatWal")))
        ' The advance invoice is saved in the buffer: a further one is refused until it is confirmed.
        Sql("UPDATE CDN.TraNag SET TrN_Bufor = 0 WHERE TrN_TrNID = " & Wynik.new_ID)
        Assert.StartsWith("#CKowta zaliczki", Konwersja.przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert(JK_Module_Optima.JK_OPT_Sesja, Proforma, 20, {}, False).za)
        Assert.True(Konwersja.przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert(JK_Module_Optima.JK_OPT_Sesja, Proforma, 16.5, {}, False).new_ID > 0)
    End Sub

    <Fact>
    Public Sub Status_of_an_order_is_read_by_its_foreign_number()
        Zamowienia_W_Optimie()
        ' SKLEP/2 came from another program: its status is not this program's.
        Sql("INSERT INTO CDN.DokAtrybuty (DAt_TrNId, DAt_DeAId, DAt_Kod, DAt_WartoscTxt) VALUES (2, 2, 'STATUS', 'Anulowane')")
        Dim Lista = Zamowienia("SKLEP/1", "SKLEP/2", "SKLEP/9")

        JK_Module_Optima.Oddaj_ATR_Status_by_TrN_NumerObcy(Lista, "STATUS", "RO", 308, "APLIKACJA")

        Assert.Equal({"Zrealizowane", Nothing, Nothing}, Lista.Dokumenty_HA.Select(Function(d) d.StatusDokumentu))
    End Sub

    <Fact>
    Public Sub Orders_already_imported_by_this_program_are_left_out_as_duplicates()
        Zamowienia_W_Optimie()
        ' SKLEP/1 came from this program; SKLEP/2 from another one; SKLEP/3 is an invoice, not an order.
        Dim Lista = Zamowienia("SKLEP/1", "SKLEP/2", "SKLEP/3", "SKLEP/4")

        JK_Module_Optima.Kontrola_Duplikacji_RO_TrN_NumerObcy(True, Lista, "RO", "APLIKACJA")

        Assert.Equal({"SKLEP/2", "SKLEP/3", "SKLEP/4"}, Lista.Dokumenty_HA.Select(Function(d) d.NumerObcyDokumentu))
    End Sub

    ''' <summary>The party of a VAT document (PL 5260250274) that JK_OPT_Dodaj_KNT_dla_VAT looks for in Optima's contractors.</summary>
    Private Function Kontrahent_Dokumentu_VAT() As Object
        Dim Podmiot As New JK_Struktury.Podmiot(True)
        Podmiot.Nip_Kraj = "PL"
        Podmiot.Nip = "5260250274"
        Podmiot.Nazwa_rozbij_na_123("Alfa Sp. z o.o.")
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew
        Return JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Dokument, False, Podmiot)
    End Function

    <Fact>
    Public Sub Contractor_of_a_VAT_document_is_found_by_NIP_and_left_unchanged()
        Dim Alfa = Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1, Knt_Nip, Knt_NipE, Knt_NipKraj) VALUES ('ALFA', 'Alfa', '5260250274', '526-025-02-74', 'PL')")

        Dim Knt As Object = Kontrahent_Dokumentu_VAT()

        Assert.Equal(Alfa, CInt(Knt.ID))
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM CDN.Kontrahenci"))
        ' The look-up's own session filled the found card with the party's data but was not saved:
        ' the card is unchanged in the caller's session and in Optima.
        Assert.Equal("ALFA", Knt.Akronim)
        Assert.Equal("Alfa", Knt.Nazwa1)
        Assert.Equal("ALFA", Wiersze("SELECT Knt_Kod FROM CDN.Kontrahenci WHERE Knt_KntID = " & Alfa)(0)(0))
    End Sub

    <Fact>
    Public Sub Contractor_of_a_VAT_document_missing_from_Optimas_table_is_added()
        Dim Knt As Object = Kontrahent_Dokumentu_VAT()

        ' Without Optima's automatic numbering of contractors (CDN.Firma 2177) the code is country + NIP.
        Dim Nowy = Wiersze("SELECT * FROM CDN.Kontrahenci WHERE Knt_KntID = " & CInt(Knt.ID))(0)
        Assert.Equal("PL5260250274", Nowy("Knt_Kod"))
        Assert.Equal("Alfa Sp. z o.o.", Nowy("Knt_Nazwa1"))
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM CDN.Kontrahenci"))
    End Sub

    Public Overrides Sub Dispose()
        Okno_Komunikatu.Dispose()
        MyBase.Dispose()
    End Sub

End Class
