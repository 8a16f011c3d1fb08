' Stand-in for Comarch Optima's COM object CDN.EwidencjeDodatkowe (documents of the extra
' registers of revenue and costs, EDK) with their extra amounts (KwotyDodatkowe); there is no COM
' here. Filter columns: EDN_EdnID, EDN_NumerObcy.
Namespace CDN

    <System.Runtime.InteropServices.ProgId("CDN.EwidencjeDodatkowe")>
    Public Class EwidencjeDodatkowe
        Inherits Kolekcja_Sesji(Of EwidencjaDodatkowa)
    End Class

    ''' <summary>Typ 101: revenue register, 102: cost register.</summary>
    Public Class EwidencjaDodatkowa
        Inherits Obiekt_Optimy

        Public Property PodmiotTyp As Integer
        Public Property PodID As Integer
        Public Property Podmiot As Object
        Public Property NipE As String = ""
        Public Property NumerObcy As String = ""
        Public Property MagazynZrodlowy As String = ""
        Public Property MagazynDocelowy As String = ""
        Public Property Typ As Integer
        Public Property Rejestr As String = ""
        Public Property DataDok As Date
        Public Property DataOpe As Date
        Public Property DataWys As Date
        Public Property Platnosci As Integer
        Public Property KwotaRazem As Decimal
        Public ReadOnly Property KwotyDodatkowe As Podkolekcja(Of KwotaDodatkowa)

        Public Sub New()
            _KwotyDodatkowe = New Podkolekcja(Of KwotaDodatkowa)(Me)
        End Sub

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "EDN_EDNID" : Return ID
                Case "EDN_NUMEROBCY" : Return NumerObcy
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    Public Class KwotaDodatkowa
        Inherits Obiekt_Optimy
        Public Property KontoWn As Object
        Public Property KontoMa As Object
        Public Property Kwota As Decimal
        Public Property Waluta As Object
    End Class

End Namespace
