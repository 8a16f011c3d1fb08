' Declares a WCF service contract with six operations, each taking one request message type and
' returning its matching response type. The Action and ReplyAction strings on each operation must
' match the SOAP actions the remote side uses. ConfigurationName ties the contract to endpoint
' entries in the application configuration.
Namespace UslugaBIRpubl

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="UslugaBIRpubl.IUslugaBIRzewnPubl")>  _
    Public Interface IUslugaBIRzewnPubl
        
        ''' <summary>
        ''' GetValue's Action uses the IUslugaBIR path segment, while the other five use
        ''' IUslugaBIRzewnPubl, so these strings are not interchangeable between operations.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/2014/07/IUslugaBIR/GetValue", ReplyAction:="http://CIS/BIR/2014/07/IUslugaBIR/GetValueResponse")>  _
        Function GetValue(ByVal request As FenmeRia.UslugaBIRpubl.GetValueRequest) As FenmeRia.UslugaBIRpubl.GetValueResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/Zaloguj", ReplyAction:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/ZalogujResponse")>  _
        Function Zaloguj(ByVal request As FenmeRia.UslugaBIRpubl.ZalogujRequest) As FenmeRia.UslugaBIRpubl.ZalogujResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/Wyloguj", ReplyAction:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/WylogujResponse")>  _
        Function Wyloguj(ByVal request As FenmeRia.UslugaBIRpubl.WylogujRequest) As FenmeRia.UslugaBIRpubl.WylogujResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DaneSzukajPodmioty", ReplyAction:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DaneSzukajPodmiotyResponse")>  _
        Function DaneSzukajPodmioty(ByVal request As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyRequest) As FenmeRia.UslugaBIRpubl.DaneSzukajPodmiotyResponse
        
        ''' <summary>
        ''' The request and response types sit under the FenmeRia root namespace; an Action string
        ''' changed here without the same change on the service side stops that call from matching.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DanePobierzPelnyRaport", ReplyAction:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DanePobierzPelnyRaportResponse")>  _
        Function DanePobierzPelnyRaport(ByVal request As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportRequest) As FenmeRia.UslugaBIRpubl.DanePobierzPelnyRaportResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DanePobierzRaportZbiorczy", ReplyAction:="http://CIS/BIR/PUBL/2014/07/IUslugaBIRzewnPubl/DanePobierzRaportZbiorczyResponse")>  _
        Function DanePobierzRaportZbiorczy(ByVal request As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyRequest) As FenmeRia.UslugaBIRpubl.DanePobierzRaportZbiorczyResponse
    End Interface
End Namespace
