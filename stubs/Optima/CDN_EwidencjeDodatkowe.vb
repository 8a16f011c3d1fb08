' Stand-in for Comarch Optima's COM object CDN.EwidencjeDodatkowe (documents of the extra
' registers of revenue and costs, EDK) with their extra amounts (KwotyDodatkowe); there is no COM
' here. Rows of CDN.EwidDodatkowe and CDN.KwotyDodatkowe (Firma.sql).
Namespace CDN

    <System.Runtime.InteropServices.ProgId("CDN.EwidencjeDodatkowe")>
    Public Class EwidencjeDodatkowe
        Inherits Kolekcja_Sesji(Of EwidencjaDodatkowa)
    End Class

    ''' <summary>Typ 101: revenue register, 102: cost register.</summary>
    <Tabela("CDN.EwidDodatkowe", "EDN_EdnID", "", "EDN_PodmiotTyp=PodmiotTyp", "EDN_PodID=PodID", "EDN_NipE=NipE", "EDN_NumerObcy=NumerObcy", "EDN_MagazynZrodlowy=MagazynZrodlowy", "EDN_MagazynDocelowy=MagazynDocelowy", "EDN_Typ=Typ", "EDN_Rejestr=Rejestr", "EDN_DataDok=DataDok", "EDN_DataOpe=DataOpe", "EDN_DataWys=DataWys", "EDN_Platnosci=Platnosci", "EDN_KwotaRazem=KwotaRazem")>
    Public Class EwidencjaDodatkowa
        Inherits Obiekt_Optimy

        Public Property PodmiotTyp As Integer
        Public Property PodID As Integer
        Private _Podmiot As Object

        ''' <summary>The contractor PodmiotTyp and PodID point at, unless set.</summary>
        Public Property Podmiot As Object
            Get
                If _Podmiot Is Nothing AndAlso PodmiotTyp = 1 Then _Podmiot = Sesja.Po_ID(Of Kontrahent)(PodID)
                Return _Podmiot
            End Get
            Set(value As Object)
                _Podmiot = value
            End Set
        End Property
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

    End Class

    <Tabela("CDN.KwotyDodatkowe", "KDD_KDDID", "KDD_EdnID", "KDD_KontoWnID=KontoWnID", "KDD_KontoMaID=KontoMaID", "KDD_Kwota=Kwota", "KDD_Waluta=WalutaSymbol")>
    Public Class KwotaDodatkowa
        Inherits Obiekt_Optimy
        Public Property KontoWn As Object
        Public Property KontoMa As Object
        Public Property Kwota As Decimal
        Public Property Waluta As Object

        Private Property KontoWnID As Integer
            Get
                Return If(KontoWn Is Nothing, 0, CInt(KontoWn.ID))
            End Get
            Set(value As Integer)
                KontoWn = Sesja.Po_ID(Of Konto)(value)
            End Set
        End Property

        Private Property KontoMaID As Integer
            Get
                Return If(KontoMa Is Nothing, 0, CInt(KontoMa.ID))
            End Get
            Set(value As Integer)
                KontoMa = Sesja.Po_ID(Of Konto)(value)
            End Set
        End Property

        Private Property WalutaSymbol As String
            Get
                Return If(Waluta Is Nothing, "", CStr(Waluta.Symbol))
            End Get
            Set(value As String)
                Waluta = New Waluta With {.Symbol = value}
            End Set
        End Property
    End Class

End Namespace
