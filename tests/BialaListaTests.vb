Imports FenmeRia

Public Class BialaListaTests

    <Fact>
    Public Sub Checks_NIPs_on_the_white_list()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim Odp = JK_Biala_Lista_Module.Obsluga_Biala_Lista_Wiele({"5261000036", "5261001403"})
            Assert.Equal("35102010260000000004400000,11114020040000000009900000", Odp.RachunkiBankowe("5261000036"))
            Assert.Equal("03102010260000000004400091", Odp.RachunkiBankowe("5261001403"))
            Assert.Equal("Czynny", Odp.CzynnyVAT)
            Assert.NotEqual("", Odp.RequestId)
            Assert.Equal(Today, Odp.RequestDateTime.Date)
        End Using
    End Sub

    <Fact>
    Public Sub NIPs_of_different_VAT_statuses_keep_each_their_own()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim Odp = JK_Biala_Lista_Module.Obsluga_Biala_Lista_Wiele({"5261000036", "5261002779"})
            Assert.Equal("Czynny", Odp.NIPy("5261000036"))
            Assert.Equal("Zwolniony", Odp.NIPy("5261002779"))
            ' No one status stands for the whole batch.
            Assert.Equal("", Odp.CzynnyVAT)
        End Using
    End Sub

    <Fact>
    Public Sub A_NIP_not_on_the_white_list_gets_no_accounts()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim Odp = JK_Biala_Lista_Module.Obsluga_Biala_Lista_Wiele({"5261000036", "1111111111"})
            Assert.Equal("", Odp.RachunkiBankowe("1111111111"))
            Assert.Equal("35102010260000000004400000,11114020040000000009900000", Odp.RachunkiBankowe("5261000036"))
        End Using
    End Sub

    <Fact>
    Public Sub Checks_bank_accounts_on_the_white_list()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim Odp = JK_Biala_Lista_Module.Obsluga_Biala_Lista_Wiele_RachunkowBankowych({"68102010260000000004400182", "83114020040000000009900159"})
            Assert.Equal(2, Odp.RachunkiBankowe.Count)
            Assert.Equal("68102010260000000004400182", Odp.RachunkiBankowe("5261002779"))
            Assert.Equal("36102010260000000004400273,83114020040000000009900159", Odp.RachunkiBankowe("5261004146"))
        End Using
    End Sub

    <Fact>
    Public Sub A_refused_query_is_reported_and_gives_no_accounts()
        Dim Nipy As String() = Enumerable.Range(0, 31).Select(Function(i) (5261000036L + i).ToString).ToArray
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), R As New Rejestr_Testu, Limit = Okna.Bezpiecznik()
            R.Ustaw("Ścieżka do plików LOG", IO.Path.GetTempPath())
            Dim Komunikat As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of JK_Form_Komunikat)(
                Sub(f)
                    Komunikat = f.Label1.Text
                    Okna.Kliknij(f, "OK_Button")
                End Sub)
            ' The register answers at most 30 numbers at once.
            Dim Odp = JK_Biala_Lista_Module.Obsluga_Biala_Lista_Wiele(Nipy)
            Assert.Empty(Odp.RachunkiBankowe)
            Assert.Contains("Błąd pobierania danych z Białej listy", Komunikat)
        End Using
    End Sub

End Class
