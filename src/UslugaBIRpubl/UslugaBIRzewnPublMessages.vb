Option Strict On
Option Explicit On


''' <summary>
''' Message contracts of the GUS BIR 1.1 service (UslugaBIRzewnPubl), in the form svcutil gives them. GetValue
''' belongs to the http://CIS/BIR/2014/07 namespace, the other operations to http://CIS/BIR/PUBL/2014/07, as the
''' Action attributes of IUslugaBIRzewnPubl say.
''' </summary>
Namespace UslugaBIRpubl

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetValue", WrapperNamespace:="http://CIS/BIR/2014/07", IsWrapped:=true)>  _
    Partial Public Class GetValueRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/2014/07", Order:=0)>  _
        Public pNazwaParametru As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pNazwaParametru As String)
            MyBase.New
            Me.pNazwaParametru = pNazwaParametru
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetValueResponse", WrapperNamespace:="http://CIS/BIR/2014/07", IsWrapped:=true)>  _
    Partial Public Class GetValueResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/2014/07", Order:=0)>  _
        Public GetValueResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetValueResult As String)
            MyBase.New
            Me.GetValueResult = GetValueResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Zaloguj", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class ZalogujRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public pKluczUzytkownika As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pKluczUzytkownika As String)
            MyBase.New
            Me.pKluczUzytkownika = pKluczUzytkownika
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="ZalogujResponse", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class ZalogujResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public ZalogujResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ZalogujResult As String)
            MyBase.New
            Me.ZalogujResult = ZalogujResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="Wyloguj", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class WylogujRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public pIdentyfikatorSesji As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pIdentyfikatorSesji As String)
            MyBase.New
            Me.pIdentyfikatorSesji = pIdentyfikatorSesji
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="WylogujResponse", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class WylogujResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public WylogujResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal WylogujResult As Boolean)
            MyBase.New
            Me.WylogujResult = WylogujResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DaneSzukajPodmioty", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DaneSzukajPodmiotyRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public pParametryWyszukiwania As FenmeRia.UslugaBIRpubl.ParametryWyszukiwania
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pParametryWyszukiwania As FenmeRia.UslugaBIRpubl.ParametryWyszukiwania)
            MyBase.New
            Me.pParametryWyszukiwania = pParametryWyszukiwania
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DaneSzukajPodmiotyResponse", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DaneSzukajPodmiotyResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public DaneSzukajPodmiotyResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DaneSzukajPodmiotyResult As String)
            MyBase.New
            Me.DaneSzukajPodmiotyResult = DaneSzukajPodmiotyResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DanePobierzPelnyRaport", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DanePobierzPelnyRaportRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public pRegon As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=1)>  _
        Public pNazwaRaportu As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pRegon As String, ByVal pNazwaRaportu As String)
            MyBase.New
            Me.pRegon = pRegon
            Me.pNazwaRaportu = pNazwaRaportu
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DanePobierzPelnyRaportResponse", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DanePobierzPelnyRaportResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public DanePobierzPelnyRaportResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DanePobierzPelnyRaportResult As String)
            MyBase.New
            Me.DanePobierzPelnyRaportResult = DanePobierzPelnyRaportResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DanePobierzRaportZbiorczy", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DanePobierzRaportZbiorczyRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public pDataRaportu As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=1)>  _
        Public pNazwaRaportu As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal pDataRaportu As String, ByVal pNazwaRaportu As String)
            MyBase.New
            Me.pDataRaportu = pDataRaportu
            Me.pNazwaRaportu = pNazwaRaportu
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="DanePobierzRaportZbiorczyResponse", WrapperNamespace:="http://CIS/BIR/PUBL/2014/07", IsWrapped:=true)>  _
    Partial Public Class DanePobierzRaportZbiorczyResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://CIS/BIR/PUBL/2014/07", Order:=0)>  _
        Public DanePobierzRaportZbiorczyResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal DanePobierzRaportZbiorczyResult As String)
            MyBase.New
            Me.DanePobierzRaportZbiorczyResult = DanePobierzRaportZbiorczyResult
        End Sub
    End Class
End Namespace
