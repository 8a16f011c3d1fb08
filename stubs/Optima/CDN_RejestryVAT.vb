' Stand-in for Comarch Optima's COM object CDN.RejestryVAT (documents of the VAT registers); there
' is no COM here. The program fills a document's contractor (JK_OPT_Dodaj_KNT_dla_VAT): the
' contractor by PodmiotTyp and PodID, and its data as the document shows them (NIP, names, address).
' Filter column: VaN_VaNID.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.RejestryVAT")>
    Public Class RejestryVAT
        Inherits Kolekcja_Sesji(Of RejestrVAT)
    End Class

    Public Class RejestrVAT
        Inherits Obiekt_Optimy

        ''' <summary>1: a contractor.</summary>
        Public Property PodmiotTyp As Integer
        Public Property PodID As Integer
        Public Property NipE As String = ""
        Public ReadOnly Property KntNumerNIP As New NumerNIP
        Public Property Nazwa1 As String = ""
        Public Property Nazwa2 As String = ""
        Public Property Nazwa3 As String = ""
        Public ReadOnly Property KntAdres As New Adres

        ''' <summary>The contractor PodmiotTyp and PodID point at (Nothing for none).</summary>
        Public ReadOnly Property Podmiot As Object
            Get
                If PodmiotTyp <> 1 Then Return Nothing
                Return Firma.Lista(Of Kontrahent)().Find(Function(k) k.ID = PodID)
            End Get
        End Property

        Friend Overrides Function Pole(Nazwa As String) As Object
            If Nazwa = "VAN_VANID" Then Return ID
            Return MyBase.Pole(Nazwa)
        End Function
    End Class

End Namespace
