' Serializable data object holding seven optional string search criteria, with change notification
' for data binding. Each property setter stores the new value and raises PropertyChanged only when
' it is a different string instance. The ExtensionData bag keeps elements that map to no member,
' so they survive a read-then-write round trip. No field is required: each one is marked optional,
' and an unset field stays Nothing.
Option Strict On
Option Explicit On


Namespace UslugaBIRpubl_Test
    
    ''' <summary>
    ''' Carries data-contract attributes for DataContractSerializer and Serializable for
    ''' formatter-based serialization, so the same fields travel either way. It shares its name with
    ''' the search type passed to DaneSzukajPodmioty but sits in its own namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ParametryWyszukiwania", [Namespace]:="http://CIS/BIR/PUBL/2014/07/DataContract"),  _
     System.SerializableAttribute()>  _
    Public Class ParametryWyszukiwania
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from formatter-based serialization; only the data contract serializer uses it,
        ''' filling it with unrecognized elements on read and writing them back on write.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter-based deserialization succeed when a stream lacks this
        ''' field, leaving it Nothing; the same holds for the six fields below.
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
        ''' Hidden from property grids, and unlike the data properties, setting it raises no
        ''' PropertyChanged.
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Krs() As String
            Get
                Return Me.KrsField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. Assigning a different string with
                ' the same characters still raises the event, while assigning Nothing over Nothing
                ' does not. The same test guards every setter below.
                If (Object.ReferenceEquals(Me.KrsField, value) <> true) Then
                    Me.KrsField = value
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
                If (Object.ReferenceEquals(Me.KrsyField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.NipField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.NipyField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.RegonField, value) <> true) Then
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
                If (Object.ReferenceEquals(Me.Regony14znField, value) <> true) Then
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
                ' For example, setting Regony9zn from one variable twice in a row raises
                ' PropertyChanged once, because the second assignment passes the same reference.
                If (Object.ReferenceEquals(Me.Regony9znField, value) <> true) Then
                    Me.Regony9znField = value
                    Me.RaisePropertyChanged("Regony9zn")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived types can notify for their own properties; RaiseEvent does nothing
        ''' when no handler is attached, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
