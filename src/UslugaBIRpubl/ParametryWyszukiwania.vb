' Carries a set of optional string search parameters to and from a service through the
' DataContractSerializer. It is also marked Serializable for formatter-based serialization. Each
' property setter stores the value and raises PropertyChanged only when the new reference differs
' from the stored one, so bound UI sees each real assignment. ExtensionData keeps elements the
' contract does not know, so they are kept when the object is sent back.
Imports System.CodeDom.Compiler
Imports System.Runtime.Serialization
Imports System.ServiceModel
Namespace UslugaBIRpubl
''' <summary>
''' The data contract name and namespace set how the element is named on the wire.
''' DebuggerStepThrough makes the debugger step over these members.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="ParametryWyszukiwania", [Namespace]:="http://CIS/BIR/PUBL/2014/07/DataContract"),  _
 System.SerializableAttribute()>  _
Public Class ParametryWyszukiwania
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' The field is kept out of the Serializable formatter path. DataContractSerializer reaches it
    ''' through IExtensibleDataObject instead.
    ''' </summary>
    <System.NonSerializedAttribute()>  _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
    
    ''' <summary>
    ''' OptionalField lets formatter streams written without this field still deserialize, leaving
    ''' the field Nothing. The same applies to the other backing fields below.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private KrsField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private KrsyField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private NipField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private NipyField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private RegonField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private Regony14znField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private Regony9znField As String
    
    ''' <summary>
    ''' Browsable(false) hides this member from property grids.
    ''' </summary>
    <Global.System.ComponentModel.BrowsableAttribute(false)>  _
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set
            Me.extensionDataField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataMember without a Name uses the property name, here Krs, as the element name, and
    ''' IsRequired defaults to False.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Krs() As String
        Get
            Return Me.KrsField
        End Get
        Set
            ' ReferenceEquals compares references, not contents: an equal string held in a
            ' different instance still raises the event, while assigning Nothing over Nothing
            ' raises nothing.
            If (Object.ReferenceEquals(Me.KrsField, value) = false) Then
                Me.KrsField = value
                ' The name passed must match the property name exactly, or bindings listening for
                ' that property will not refresh.
                Me.RaisePropertyChanged("Krs")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Krsy() As String
        Get
            Return Me.KrsyField
        End Get
        Set
            If (Object.ReferenceEquals(Me.KrsyField, value) = false) Then
                Me.KrsyField = value
                Me.RaisePropertyChanged("Krsy")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Nip() As String
        Get
            Return Me.NipField
        End Get
        Set
            If (Object.ReferenceEquals(Me.NipField, value) = false) Then
                Me.NipField = value
                Me.RaisePropertyChanged("Nip")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Nipy() As String
        Get
            Return Me.NipyField
        End Get
        Set
            If (Object.ReferenceEquals(Me.NipyField, value) = false) Then
                Me.NipyField = value
                Me.RaisePropertyChanged("Nipy")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Regon() As String
        Get
            Return Me.RegonField
        End Get
        Set
            If (Object.ReferenceEquals(Me.RegonField, value) = false) Then
                Me.RegonField = value
                Me.RaisePropertyChanged("Regon")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Regony14zn() As String
        Get
            Return Me.Regony14znField
        End Get
        Set
            If (Object.ReferenceEquals(Me.Regony14znField, value) = false) Then
                Me.Regony14znField = value
                Me.RaisePropertyChanged("Regony14zn")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property Regony9zn() As String
        Get
            Return Me.Regony9znField
        End Get
        Set
            If (Object.ReferenceEquals(Me.Regony9znField, value) = false) Then
                Me.Regony9znField = value
                Me.RaisePropertyChanged("Regony9zn")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Raised only by the property setters above, after the field has been updated.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Protected, so derived types can raise the event too. RaiseEvent with no subscribers does
    ''' nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
