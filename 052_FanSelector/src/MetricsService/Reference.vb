Option Strict On
Option Explicit On


Namespace MetricsService
    
    ''' <summary>
    ''' Name and namespace must match the service contract. Changing them breaks both the calls and
    ''' reading the saved failed-send file.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MetricItem", [Namespace]:="http://metrics.drabetec.net/"),  _
     System.SerializableAttribute()>  _
    Public Class MetricItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from binary serialization. DataContractSerializer keeps unknown members here
        ''' across a load and save.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Lets binary deserialization succeed when this field is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MetricGUIDField As String
        
        ''' <summary>
        ''' Unlike the string fields, this field and the other value-type fields below lack
        ''' OptionalField, so binary deserialization of a stream without them fails.
        ''' </summary>
        Private MessageTypeField As MessageType
        
        Private ElementTypeField As Integer
        
        Private UserIdField As Integer
        
        ''' <summary>
        ''' Like MetricGUIDField, this field and XMLDataField may be absent from a binary stream;
        ''' the value then stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ItemGUIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private XMLDataField As String
        
        ''' <summary>
        ''' Left unset, this holds Date.MinValue, and that value is still written, because its
        ''' DataMember does not turn off EmitDefaultValue.
        ''' </summary>
        Private DateTimeField As Date
        
        ''' <summary>
        ''' Hidden from property grids. It carries no DataMember attribute; DataContractSerializer
        ''' reaches it through IExtensibleDataObject instead.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data properties, this setter raises no PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing is left out of the XML rather than written as nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property MetricGUID() As String
            Get
                ' MetricGUID has no Order, and DataContractSerializer writes members without an
                ' Order before ordered ones, so this element comes ahead of MessageType.
                Return Me.MetricGUIDField
            End Get
            Set
                ' Compares references, so assigning an equal string that is a different instance
                ' still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.MetricGUIDField, value) <> true) Then
                    Me.MetricGUIDField = value
                    Me.RaisePropertyChanged("MetricGUID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes reading fail when the element is missing. Order fixes the element
        ''' sequence in the XML.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property MessageType() As MessageType
            Get
                Return Me.MessageTypeField
            End Get
            Set
                ' Value types are compared by Equals, so assigning the value already held raises
                ' nothing; only strings use the reference check.
                If (Me.MessageTypeField.Equals(value) <> true) Then
                    Me.MessageTypeField = value
                    Me.RaisePropertyChanged("MessageType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Carries the numeric value of Metrics.ElementType.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property ElementType() As Integer
            Get
                Return Me.ElementTypeField
            End Get
            Set
                ' For example, setting 3 while the field already holds 3 leaves the field alone
                ' and fires no event; setting 4 stores it and raises PropertyChanged once.
                If (Me.ElementTypeField.Equals(value) <> true) Then
                    Me.ElementTypeField = value
                    Me.RaisePropertyChanged("ElementType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Written even when 0, since EmitDefaultValue keeps its default of true here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property UserId() As Integer
            Get
                Return Me.UserIdField
            End Get
            Set
                If (Me.UserIdField.Equals(value) <> true) Then
                    Me.UserIdField = value
                    Me.RaisePropertyChanged("UserId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Fourth in element order, after UserId. When Nothing, the element is left out rather than
        ''' sent empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property ItemGUID() As String
            Get
                Return Me.ItemGUIDField
            End Get
            Set
                ' Assigning Nothing over Nothing passes ReferenceEquals and raises no event.
                If (Object.ReferenceEquals(Me.ItemGUIDField, value) <> true) Then
                    Me.ItemGUIDField = value
                    Me.RaisePropertyChanged("ItemGUID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A string member, so any markup it holds is written escaped as text inside the element,
        ''' not as child elements.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property XMLData() As String
            Get
                Return Me.XMLDataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.XMLDataField, value) <> true) Then
                    Me.XMLDataField = value
                    Me.RaisePropertyChanged("XMLData")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Record fills this with local time from DateTime.Now.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property DateTime() As Date
            Get
                Return Me.DateTimeField
            End Get
            Set
                ' Date.Equals compares ticks only, so a value with the same ticks but a different
                ' Kind (Local versus Utc) counts as equal and is not stored.
                If (Me.DateTimeField.Equals(value) <> true) Then
                    Me.DateTimeField = value
                    Me.RaisePropertyChanged("DateTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' RaiseEvent with no subscribers does nothing, so setters are safe to call before anyone
        ''' listens.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raised on the thread that set the property, which may be a background worker.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Handlers run synchronously inside the setter, and the setter returns only after
            ' every handler finishes.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped false puts the body member straight into the message body with no wrapper element
    ''' around it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class SubmitMetricRequest
        
        ''' <summary>
        ''' Names the body element SubmitMetric, so that is the element the service sees at the top
        ''' of the body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SubmitMetric", [Namespace]:="http://metrics.drabetec.net/", Order:=0)>  _
        Public Body As SubmitMetricRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing; the caller must set it before sending.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter shares the field's name, so Me.Body is needed to reach the field.
        ''' </summary>
        Public Sub New(ByVal Body As SubmitMetricRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The class name is not sent as an element name here; the element name comes from the
    ''' MessageBodyMember on SubmitMetricRequest.Body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://metrics.drabetec.net/")>  _
    Public Class SubmitMetricRequestBody
        
        ''' <summary>
        ''' A Nothing item is left out of the request.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public MetricItem As MetricItem
        
        ''' <summary>
        ''' MetricItem starts as Nothing and is then left out of the request.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given item without copying it, so changes made to it before sending still
        ''' show up in the request.
        ''' </summary>
        Public Sub New(ByVal MetricItem As MetricItem)
            MyBase.New
            Me.MetricItem = MetricItem
        End Sub
    End Class
    
End Namespace
