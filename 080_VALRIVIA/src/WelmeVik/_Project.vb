' A data contract for a project record, carrying its Id, Name and Description. The
' DataContractSerializer fills and writes it under the given contract name and namespace. Through
' IExtensibleDataObject, any elements the contract does not declare are kept in ExtensionData, so
' a record that is read and then written again keeps them.
Option Strict On
Option Explicit On


Namespace WelmeVik
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Project", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik"),  _
     System.SerializableAttribute()>  _
    Partial Public Class _Project
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' NonSerialized keeps the extension data out of the binary serialization that
        ''' SerializableAttribute enables; it still round-trips through the data-contract
        ''' serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private DescriptionField As String
        
        Private IdField As Integer
        
        Private NameField As String
        
        '''<summary>
        '''Gets or sets the extension data
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name given, each DataMember is serialized under its property name, so renaming a
        ''' property changes the wire contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                Me.DescriptionField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                Return Me.IdField
            End Get
            Set
                Me.IdField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                Me.NameField = value
            End Set
        End Property
    End Class
End Namespace
