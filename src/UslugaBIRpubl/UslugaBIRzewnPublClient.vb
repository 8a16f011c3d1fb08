' Client proxy for a remote service contract. Each call starts in a convenience method that packs
' its arguments into a request object, passes through the interface implementation to the channel
' held by ClientBase, and unpacks the single result field on the way back. Each operation
' therefore appears twice: once taking and returning message objects, and once taking plain
' strings or a search-parameter object. The instance stores nothing from one call for the next, so
' carrying a value such as the string returned by Zaloguj into later calls is left to the caller.
Option Strict On
Option Explicit On


Namespace UslugaBIRpubl
    
    ''' <summary>
    ''' Wraps ClientBase, so the channel is built from the endpoint chosen by the constructor and
    ''' reused for every call made on this instance.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UslugaBIRzewnPublClient
        Inherits System.ServiceModel.ClientBase(Of FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl)
        Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl
        
        ''' <summary>
        ''' Takes the endpoint for the contract from application configuration; no address or
        ''' binding is given in code.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The string address replaces the address of the named configured endpoint, while its
        ''' binding and other settings still come from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint entirely in code, so this form needs no configuration entry.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Request/response form of the operation, hidden from IntelliSense by the attribute; the
        ''' string overload below reaches it through the interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UslugaBIRpubl_IUslugaBIRzewnPubl_GetValue(ByVal request As FenmeRia.UslugaBIRpubl.GetValueRequest) As FenmeRia.UslugaBIRpubl.GetValueResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.GetValue
            ' Channel opens the connection on first use; communication errors and service faults
            ' reach the caller as exceptions, with nothing caught here.
            Return MyBase.Channel.GetValue(request)
        End Function
        
        ''' <summary>
        ''' Wraps the parameter name in a GetValueRequest and returns only GetValueResult; the rest
        ''' of the response object is discarded.
        ''' </summary>
        Public Function GetValue(ByVal pNazwaParametru As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl.GetValueRequest = New FenmeRia.UslugaBIRpubl.GetValueRequest()
            inValue.pNazwaParametru = pNazwaParametru
            ' The cast is needed because the interface method is exposed on the class under a
            ' different name; calling through the interface resolves to
            ' UslugaBIRpubl_IUslugaBIRzewnPubl_GetValue.
            Dim retVal As FenmeRia.UslugaBIRpubl.GetValueResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).GetValue(inValue)
            Return retVal.GetValueResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UslugaBIRpubl_IUslugaBIRzewnPubl_Zaloguj(ByVal request As FenmeRia.UslugaBIRpubl.ZalogujRequest) As FenmeRia.UslugaBIRpubl.ZalogujResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.Zaloguj
            Return MyBase.Channel.Zaloguj(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as GetValue: the key string is sent as given, with no check for Nothing or
        ''' empty text, and the string result is returned unchanged.
        ''' </summary>
        Public Function Zaloguj(ByVal pKluczUzytkownika As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl.ZalogujRequest = New FenmeRia.UslugaBIRpubl.ZalogujRequest()
            inValue.pKluczUzytkownika = pKluczUzytkownika
            Dim retVal As FenmeRia.UslugaBIRpubl.ZalogujResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).Zaloguj(inValue)
            Return retVal.ZalogujResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UslugaBIRpubl_IUslugaBIRzewnPubl_Wyloguj(ByVal request As FenmeRia.UslugaBIRpubl.WylogujRequest) As FenmeRia.UslugaBIRpubl.WylogujResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.Wyloguj
            Return MyBase.Channel.Wyloguj(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other convenience methods, this returns the Boolean result of the remote call
        ''' rather than a string.
        ''' </summary>
        Public Function Wyloguj(ByVal pIdentyfikatorSesji As String) As Boolean
            Dim inValue As FenmeRia.UslugaBIRpubl.WylogujRequest = New FenmeRia.UslugaBIRpubl.WylogujRequest()
            inValue.pIdentyfikatorSesji = pIdentyfikatorSesji
            Dim retVal As FenmeRia.UslugaBIRpubl.WylogujResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).Wyloguj(inValue)
            Return retVal.WylogujResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UslugaBIRpubl_IUslugaBIRzewnPubl_DaneSzukajPodmioty(ByVal request As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyRequest) As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.DaneSzukajPodmioty
            Return MyBase.Channel.DaneSzukajPodmioty(request)
        End Function
        
        ''' <summary>
        ''' Sends the whole search-parameter object; which of its fields are filled is up to the
        ''' caller, and the reply comes back as one string.
        ''' </summary>
        Public Function DaneSzukajPodmioty(ByVal pParametryWyszukiwania As FenmeRia.UslugaBIRpubl.ParametryWyszukiwania) As String
            Dim inValue As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyRequest = New FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyRequest()
            inValue.pParametryWyszukiwania = pParametryWyszukiwania
            Dim retVal As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).DaneSzukajPodmioty(inValue)
            Return retVal.DaneSzukajPodmiotyResult
        End Function
        
        ''' <summary>
        ''' Here the message-based form keeps the operation's plain name, so the two
        ''' DanePobierzPelnyRaport overloads are told apart only by their parameters: one request
        ''' object versus two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DanePobierzPelnyRaport(ByVal request As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportRequest) As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.DanePobierzPelnyRaport
            Return MyBase.Channel.DanePobierzPelnyRaport(request)
        End Function
        
        ''' <summary>
        ''' Both strings are copied into the request unchanged, and neither is validated before the
        ''' call.
        ''' </summary>
        Public Function DanePobierzPelnyRaport(ByVal pRegon As String, ByVal pNazwaRaportu As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportRequest = New FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportRequest()
            inValue.pRegon = pRegon
            inValue.pNazwaRaportu = pNazwaRaportu
            Dim retVal As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).DanePobierzPelnyRaport(inValue)
            Return retVal.DanePobierzPelnyRaportResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DanePobierzRaportZbiorczy(ByVal request As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyRequest) As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyResponse Implements FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl.DanePobierzRaportZbiorczy
            Return MyBase.Channel.DanePobierzRaportZbiorczy(request)
        End Function
        
        ''' <summary>
        ''' pDataRaportu is passed through as a string, so no parsing or date conversion happens on
        ''' this side; its format is whatever the caller supplies.
        ''' </summary>
        Public Function DanePobierzRaportZbiorczy(ByVal pDataRaportu As String, ByVal pNazwaRaportu As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyRequest = New FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyRequest()
            inValue.pDataRaportu = pDataRaportu
            inValue.pNazwaRaportu = pNazwaRaportu
            Dim retVal As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyResponse = CType(Me, FenmeRia.UslugaBIRpubl.IUslugaBIRzewnPubl).DanePobierzRaportZbiorczy(inValue)
            Return retVal.DanePobierzRaportZbiorczyResult
        End Function
    End Class
End Namespace
