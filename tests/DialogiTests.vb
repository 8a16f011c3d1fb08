Imports FenmeRia

Public Class DialogiTests

    <Fact>
    Public Sub Kalendarz_returns_the_chosen_date_on_OK()
        Using f As New JK_Form_Kalendarz
            f.Value = New Date(2024, 2, 29)
            Okna.Gdy_Otwarte(Of JK_Form_Kalendarz)(Sub(o) Okna.Kliknij(o, "Button_OK"))
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(New Date(2024, 2, 29), f.Value)
        End Using
    End Sub

End Class
