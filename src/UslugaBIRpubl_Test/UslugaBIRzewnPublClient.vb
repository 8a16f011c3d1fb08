' Typed WCF client over ClientBase for the UslugaBIRpubl_Test contract. Every operation appears
' twice: once as an explicit interface implementation that forwards a request message to
' MyBase.Channel, and once as a public overload. The public overload packs plain arguments into
' that request, calls through the interface and returns the single result field. The constructors
' only choose how the endpoint is configured, and nothing is sent until an operation method runs.
' Option Strict Off permits late binding and implicit narrowing in this file.
Option Strict Off
Option Explicit On

Namespace UslugaBIRpubl_Test

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UslugaBIRzewnPublClient
        Inherits System.ServiceModel.ClientBase(Of FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl)
        Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl
        
        ''' <summary>
        ''' Uses the endpoint configured for this contract in the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses a named endpoint configuration with its address replaced by remoteAddress, given as
        ''' a string here and as an EndpointAddress in the next overload.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Bypasses configuration entirely: the binding and address are supplied in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' EditorBrowsable Advanced hides this from IntelliSense; its name differs from GetValue,
        ''' and only the Implements clause binds it to the contract member.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UslugaBIRpubl_Test_IUslugaBIRzewnPubl_GetValue(ByVal request As FenmeRia.UslugaBIRpubl_Test.GetValueRequest) As FenmeRia.UslugaBIRpubl_Test.GetValueResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.GetValue
            Return MyBase.Channel.GetValue(request)
        End Function
        
        ''' <summary>
        ''' Wraps the string in a GetValueRequest and returns GetValueResult from the response.
        ''' </summary>
        Public Function GetValue(ByVal pNazwaParametru As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.GetValueRequest = New FenmeRia.UslugaBIRpubl_Test.GetValueRequest
            inValue.pNazwaParametru = pNazwaParametru
            ' The cast is needed because Me.GetValue exposes only the String overload; calling
            ' through the interface reaches the channel-forwarding method above.
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.GetValueResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).GetValue(inValue)
            Return retVal.GetValueResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UslugaBIRpubl_Test_IUslugaBIRzewnPubl_Zaloguj(ByVal request As FenmeRia.UslugaBIRpubl_Test.ZalogujRequest) As FenmeRia.UslugaBIRpubl_Test.ZalogujResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.Zaloguj
            Return MyBase.Channel.Zaloguj(request)
        End Function
        
        ''' <summary>
        ''' Sends pKluczUzytkownika and returns ZalogujResult as a string.
        ''' </summary>
        Public Function Zaloguj(ByVal pKluczUzytkownika As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.ZalogujRequest = New FenmeRia.UslugaBIRpubl_Test.ZalogujRequest
            inValue.pKluczUzytkownika = pKluczUzytkownika
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.ZalogujResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).Zaloguj(inValue)
            Return retVal.ZalogujResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UslugaBIRpubl_Test_IUslugaBIRzewnPubl_Wyloguj(ByVal request As FenmeRia.UslugaBIRpubl_Test.WylogujRequest) As FenmeRia.UslugaBIRpubl_Test.WylogujResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.Wyloguj
            Return MyBase.Channel.Wyloguj(request)
        End Function
        
        ''' <summary>
        ''' Unlike the other wrappers, this one returns a Boolean, taken from WylogujResult.
        ''' </summary>
        Public Function Wyloguj(ByVal pIdentyfikatorSesji As String) As Boolean
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.WylogujRequest = New FenmeRia.UslugaBIRpubl_Test.WylogujRequest
            inValue.pIdentyfikatorSesji = pIdentyfikatorSesji
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.WylogujResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).Wyloguj(inValue)
            Return retVal.WylogujResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function UslugaBIRpubl_Test_IUslugaBIRzewnPubl_DaneSzukajPodmioty(ByVal request As FenmeRia.UslugaBIRpubl_Test.DaneSzukajPodmiotyRequest) As FenmeRia.UslugaBIRpubl_Test.DaneSzukajPodmiotyResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.DaneSzukajPodmioty
            Return MyBase.Channel.DaneSzukajPodmioty(request)
        End Function
        
        ''' <summary>
        ''' Passes the ParametryWyszukiwania object into the request as is and returns the result as
        ''' a string.
        ''' </summary>
        Public Function DaneSzukajPodmioty(ByVal pParametryWyszukiwania As FenmeRia.UslugaBIRpubl_Test.ParametryWyszukiwania) As String
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.DaneSzukajPodmiotyRequest = New FenmeRia.UslugaBIRpubl_Test.DaneSzukajPodmiotyRequest
            inValue.pParametryWyszukiwania = pParametryWyszukiwania
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.DaneSzukajPodmiotyResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).DaneSzukajPodmioty(inValue)
            Return retVal.DaneSzukajPodmiotyResult
        End Function
        
        ''' <summary>
        ''' Here the explicit implementation shares the public name DanePobierzPelnyRaport, so the
        ''' two overloads differ only by parameters: one request object versus two strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DanePobierzPelnyRaport(ByVal request As FenmeRia.UslugaBIRpubl_Test.DanePobierzPelnyRaportRequest) As FenmeRia.UslugaBIRpubl_Test.DanePobierzPelnyRaportResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.DanePobierzPelnyRaport
            Return MyBase.Channel.DanePobierzPelnyRaport(request)
        End Function
        
        Public Function DanePobierzPelnyRaport(ByVal pRegon As String, ByVal pNazwaRaportu As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.DanePobierzPelnyRaportRequest = New FenmeRia.UslugaBIRpubl_Test.DanePobierzPelnyRaportRequest
            ' pRegon and pNazwaRaportu are assigned to request fields of the same names.
            inValue.pRegon = pRegon
            inValue.pNazwaRaportu = pNazwaRaportu
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.DanePobierzPelnyRaportResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).DanePobierzPelnyRaport(inValue)
            Return retVal.DanePobierzPelnyRaportResult
        End Function
        
        ''' <summary>
        ''' Follows the same overload pattern as DanePobierzPelnyRaport: the request-object form
        ''' goes to the channel, and the two-string form below builds the request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DanePobierzRaportZbiorczy(ByVal request As FenmeRia.UslugaBIRpubl_Test.DanePobierzRaportZbiorczyRequest) As FenmeRia.UslugaBIRpubl_Test.DanePobierzRaportZbiorczyResponse Implements FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl.DanePobierzRaportZbiorczy
            Return MyBase.Channel.DanePobierzRaportZbiorczy(request)
        End Function
        
        Public Function DanePobierzRaportZbiorczy(ByVal pDataRaportu As String, ByVal pNazwaRaportu As String) As String
            Dim inValue As FenmeRia.UslugaBIRpubl_Test.DanePobierzRaportZbiorczyRequest = New FenmeRia.UslugaBIRpubl_Test.DanePobierzRaportZbiorczyRequest
            inValue.pDataRaportu = pDataRaportu
            inValue.pNazwaRaportu = pNazwaRaportu
            ' The interface cast selects the request-object method explicitly instead of relying
            ' on overload resolution on Me.
            Dim retVal As FenmeRia.UslugaBIRpubl_Test.DanePobierzRaportZbiorczyResponse = CType(Me,FenmeRia.UslugaBIRpubl_Test.IUslugaBIRzewnPubl).DanePobierzRaportZbiorczy(inValue)
            Return retVal.DanePobierzRaportZbiorczyResult
        End Function
    End Class
End Namespace
