Imports FenmeRia

Public Class GusTests

    <Fact>
    Public Sub Looks_up_one_company_by_NIP()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim P As JK_Struktury.Podmiot = JK_Gus.JK_GUS_PobierzDaneJedenPodstawowe("5261001403", JK_Gus.ParWyszukiwaniaJeden.Nip)
            Assert.Equal("TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA", P.Nazwa)
            Assert.Equal("141003118", P.Regon)
            Assert.Equal("Kraków", P.Adres.Miasto)
            Assert.Equal("30-107", P.Adres.KodPocztowy)
            Assert.True(UpdateTests.Czekaj(Function() S.Log.ToString.Contains("Wyloguj true")), S.Log.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Looks_up_twenty_companies_at_once()
        Dim Nipy As String() = {"5261000036", "5261001403", "5261002779", "5261004146", "5261005513", "5261006889", "5261008256", "5261009623", "5261010997", "5261012364",
                                "5261013731", "5261015109", "5261016474", "5261017841", "5261019219", "5261020582", "5261021966", "5261023327", "5261024692", "5261026076"}
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Dim Lista As List(Of JK_Struktury.Podmiot) = JK_Gus.JK_GUS_PobierzDaneWielePodstawowe(Nipy, JK_Gus.ParWyszukiwaniaWiele.Nipy)
            Assert.Equal(Nipy, Lista.Select(Function(p) p.Nip).ToArray)
            Assert.Equal("TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA", Lista(1).Nazwa)
            Assert.True(UpdateTests.Czekaj(Function() S.Log.ToString.Contains("Wyloguj true")), S.Log.ToString)
        End Using
    End Sub

End Class
