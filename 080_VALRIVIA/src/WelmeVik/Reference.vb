' Defines the message shapes and the client proxy for a remote issue-tracking service reached
' through WCF. The seven data contract classes in the WelmeVik namespace are plain property bags.
' The DataContractSerializer fills them from the service's replies and writes them into requests,
' and none of them holds logic or checks a value. APIClient derives from ClientBase and hands each
' call, arguments unchanged, to a channel built for the IAPI contract. Every request and reply
' therefore crosses the wire as one of these classes, a primitive, or an array of them. A caller
' first obtains a token with GetToken and then passes it as the first argument of every other
' operation.
Option Strict On
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel


Namespace WelmeVik
    
    ''' <summary>
    ''' _Issue is the largest record the service exchanges. The explicit Name and Namespace in
    ''' DataContractAttribute fix the XML element name and namespace used on the wire. The VB class
    ''' can be renamed freely, but changing either attribute value stops it from matching the
    ''' service's messages. No DataMember here sets Order, so the serializer writes and expects
    ''' members in alphabetical order of their names, and the declarations below follow that order.
    ''' A new member takes its place in that sequence by name, wherever it sits in the source.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Issue", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _Issue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Holds any elements of a received _Issue that match none of the declared members. Because
        ''' of this, an issue fetched with GetIssue and sent back through UpdateIssue still carries
        ''' those values. Members the service has and this class lacks are therefore not dropped on
        ''' the round trip.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Integer members read as 0 when the service omits them. 0 is also what goes out when the
        ''' caller never assigns them, because each DataMember keeps EmitDefaultValue at its default
        ''' of True and so writes the value even when it is the default.
        ''' </summary>
        Private ApplicationField As Integer
        
        Private AssignedField As Integer
        
        ''' <summary>
        ''' String members stay Nothing until set or received. With EmitDefaultValue left True, a
        ''' Nothing string is written as a nil element rather than left out of the message.
        ''' </summary>
        Private BucketField As String
        
        Private BudgetField As Integer
        
        Private CategoryField As Integer
        
        ''' <summary>
        ''' Created and Modified are non-nullable Date values. An issue built locally that never
        ''' assigns them sends Date.MinValue, and only Due and Target can express the absence of a
        ''' date.
        ''' </summary>
        Private CreatedField As Date
        
        Private CreatedByField As Integer
        
        ''' <summary>
        ''' Due and Target are Nullable(Of Date), so the service can send them as nil. A reader must
        ''' test HasValue before using Value, which throws InvalidOperationException when no date is
        ''' present.
        ''' </summary>
        Private DueField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A stored flag, not a computed one. Calling AddAttachment or DeleteAttachment does not
        ''' change it on an _Issue already held locally; only a fresh GetIssue or list call brings
        ''' the service's current value.
        ''' </summary>
        Private HasAttachmentsField As Boolean
        
        ''' <summary>
        ''' Id gets no special handling here. Nothing stops two local _Issue objects from sharing a
        ''' value, and any uniqueness is for the service to enforce.
        ''' </summary>
        Private IdField As Integer
        
        Private IsPrivateField As Boolean
        
        Private ModifiedField As Date
        
        Private ModifiedByField As Integer
        
        ''' <summary>
        ''' PJNumber, PLNumber and PONumber are kept as strings rather than numbers. Leading zeros
        ''' or letters survive exactly as received, and no format is checked on either side of the
        ''' call.
        ''' </summary>
        Private PJNumberField As String
        
        Private PLNumberField As String
        
        Private PONumberField As String
        
        ''' <summary>
        ''' Stored exactly as given. No range such as 0 to 100 is enforced by this class, so an
        ''' out-of-range value reaches the service unchanged.
        ''' </summary>
        Private PercentCompleteField As Integer
        
        ''' <summary>
        ''' Rank and PrevRank are independent integers. Nothing in this class keeps them in step
        ''' when one of them is changed.
        ''' </summary>
        Private PrevRankField As Integer
        
        Private PriorityField As Integer
        
        Private ProjectIdField As Integer
        
        Private RankField As Integer
        
        ''' <summary>
        ''' ReportedBy is a free string, while CreatedBy and ModifiedBy are integers. Nothing in
        ''' this class links the two kinds of value.
        ''' </summary>
        Private ReportedByField As String
        
        Private ShortNameField As String
        
        Private StatusField As Integer
        
        Private TargetField As System.Nullable(Of Date)
        
        Private TitleField As String
        
        Private TypeField As Integer
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The serializer assigns this while reading a reply and reads it back when writing
                ' a request. Setting it to Nothing discards any unknown members captured from the
                ' service, so the next update sends only the declared ones.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A DataMemberAttribute without a Name uses the property name as the element name.
        ''' Renaming a property therefore changes the wire format even though the data contract name
        ''' stays the same.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Application() As Integer
            Get
                Return Me.ApplicationField
            End Get
            Set
                Me.ApplicationField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Assigned() As Integer
            Get
                Return Me.AssignedField
            End Get
            Set
                Me.AssignedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Bucket() As String
            Get
                Return Me.BucketField
            End Get
            Set
                Me.BucketField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Budget() As Integer
            Get
                Return Me.BudgetField
            End Get
            Set
                Me.BudgetField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Category() As Integer
            Get
                Return Me.CategoryField
            End Get
            Set
                Me.CategoryField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Created() As Date
            Get
                Return Me.CreatedField
            End Get
            Set
                Me.CreatedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatedBy() As Integer
            Get
                Return Me.CreatedByField
            End Get
            Set
                Me.CreatedByField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Due() As System.Nullable(Of Date)
            Get
                Return Me.DueField
            End Get
            Set
                Me.DueField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HasAttachments() As Boolean
            Get
                Return Me.HasAttachmentsField
            End Get
            Set
                Me.HasAttachmentsField = value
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
        Public Property IsPrivate() As Boolean
            Get
                Return Me.IsPrivateField
            End Get
            Set
                Me.IsPrivateField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Modified() As Date
            Get
                Return Me.ModifiedField
            End Get
            Set
                Me.ModifiedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModifiedBy() As Integer
            Get
                Return Me.ModifiedByField
            End Get
            Set
                Me.ModifiedByField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PJNumber() As String
            Get
                Return Me.PJNumberField
            End Get
            Set
                Me.PJNumberField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PLNumber() As String
            Get
                Return Me.PLNumberField
            End Get
            Set
                Me.PLNumberField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PONumber() As String
            Get
                Return Me.PONumberField
            End Get
            Set
                Me.PONumberField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like the other Integer members, this is passed through with no validation in either
        ''' direction.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PercentComplete() As Integer
            Get
                Return Me.PercentCompleteField
            End Get
            Set
                Me.PercentCompleteField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PrevRank() As Integer
            Get
                Return Me.PrevRankField
            End Get
            Set
                Me.PrevRankField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Priority() As Integer
            Get
                Return Me.PriorityField
            End Get
            Set
                Me.PriorityField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProjectId() As Integer
            Get
                Return Me.ProjectIdField
            End Get
            Set
                Me.ProjectIdField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rank() As Integer
            Get
                Return Me.RankField
            End Get
            Set
                Me.RankField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReportedBy() As String
            Get
                Return Me.ReportedByField
            End Get
            Set
                Me.ReportedByField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ShortName() As String
            Get
                Return Me.ShortNameField
            End Get
            Set
                Me.ShortNameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Status() As Integer
            Get
                Return Me.StatusField
            End Get
            Set
                Me.StatusField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Target() As System.Nullable(Of Date)
            Get
                Return Me.TargetField
            End Get
            Set
                Me.TargetField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                Me.TitleField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Type() As Integer
            Get
                Return Me.TypeField
            End Get
            Set
                Me.TypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' _Comment links to an issue only through the IssueId integer and holds no reference to an
    ''' _Issue object, so comments are loaded with a separate GetComments call per issue.
    ''' CreatorUsername and Created are ordinary settable members. A locally built _Comment can
    ''' carry any value in them when passed to AddComment or UpdateComment, and what the service
    ''' does with those values is decided on its side.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Comment", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _Comment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Captures unknown elements of a received comment, so that UpdateComment sends them back
        ''' to the service unchanged.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private CommentField As String
        
        Private CreatedField As Date
        
        Private CreatorUsernameField As String
        
        Private IdField As Integer
        
        ''' <summary>
        ''' Only an integer link to the issue; nothing on the client confirms that such an issue
        ''' exists before a comment carrying it is sent.
        ''' </summary>
        Private IssueIdField As Integer
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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
        Public Property Comment() As String
            Get
                Return Me.CommentField
            End Get
            Set
                Me.CommentField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Created() As Date
            Get
                Return Me.CreatedField
            End Get
            Set
                Me.CreatedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatorUsername() As String
            Get
                Return Me.CreatorUsernameField
            End Get
            Set
                Me.CreatorUsernameField = value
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
        Public Property IssueId() As Integer
            Get
                Return Me.IssueIdField
            End Get
            Set
                Me.IssueIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' _Email records text tied to an issue by IssueId, together with its subject, sender username
    ''' and send time. It has no recipient member. As with the other records, the explicit contract
    ''' Name and Namespace must keep matching the service's.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Email", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _Email
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Keeps unknown reply elements so that an _Email passed back through UpdateEmail retains
        ''' them.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Non-nullable, so a locally built _Email that never sets DateSent holds Date.MinValue
        ''' here rather than an empty value.
        ''' </summary>
        Private DateSentField As Date
        
        Private EmailField As String
        
        Private IdField As Integer
        
        Private IssueIdField As Integer
        
        Private SenderUsernameField As String
        
        Private SubjectField As String
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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
        Public Property DateSent() As Date
            Get
                Return Me.DateSentField
            End Get
            Set
                Me.DateSentField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                Me.EmailField = value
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
        Public Property IssueId() As Integer
            Get
                Return Me.IssueIdField
            End Get
            Set
                Me.IssueIdField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SenderUsername() As String
            Get
                Return Me.SenderUsernameField
            End Get
            Set
                Me.SenderUsernameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Subject() As String
            Get
                Return Me.SubjectField
            End Get
            Set
                Me.SubjectField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' _Attachment describes a file tied to an issue but carries none of its bytes. The content
    ''' travels only as the separate Byte array given to CreateAttachment and AddAttachment.
    ''' GetAttachments therefore yields names, types and creators but no file content, and no
    ''' operation on APIClient returns attachment bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Attachment", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _Attachment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Receives unknown elements from the service. No update operation exists for attachments,
        ''' so these values only leave the client again through AddAttachment.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A free string that is neither parsed nor checked here. It is sent next to the bytes
        ''' without being compared against them.
        ''' </summary>
        Private ContentTypeField As String
        
        Private CreatedField As Date
        
        Private CreatorUsernameField As String
        
        ''' <summary>
        ''' The file name is plain text. No path handling or character checks happen on the client
        ''' before it is sent.
        ''' </summary>
        Private FilenameField As String
        
        Private IdField As Integer
        
        Private IssueIdField As Integer
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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
        Public Property ContentType() As String
            Get
                Return Me.ContentTypeField
            End Get
            Set
                Me.ContentTypeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Created() As Date
            Get
                Return Me.CreatedField
            End Get
            Set
                Me.CreatedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatorUsername() As String
            Get
                Return Me.CreatorUsernameField
            End Get
            Set
                Me.CreatorUsernameField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Filename() As String
            Get
                Return Me.FilenameField
            End Get
            Set
                Me.FilenameField = value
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
        Public Property IssueId() As Integer
            Get
                Return Me.IssueIdField
            End Get
            Set
                Me.IssueIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' _History can only be read through this client. APIClient offers GetHistory but no operation
    ''' that creates, updates or deletes history entries, so changing these properties locally has
    ''' no route back to the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_History", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _History
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Filled from replies only; since no operation sends a _History, anything captured here is
        ''' never returned to the service.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private CreatedField As Date
        
        ''' <summary>
        ''' Unlike the username members of _Comment, _Email and _Attachment, a history entry names
        ''' its creator by a display name string.
        ''' </summary>
        Private CreatorDisplayNameField As String
        
        Private DescriptionField As String
        
        Private IdField As Integer
        
        Private IssueIdField As Integer
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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
        Public Property Created() As Date
            Get
                Return Me.CreatedField
            End Get
            Set
                Me.CreatedField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatorDisplayName() As String
            Get
                Return Me.CreatorDisplayNameField
            End Get
            Set
                Me.CreatorDisplayNameField = value
            End Set
        End Property
        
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
        Public Property IssueId() As Integer
            Get
                Return Me.IssueIdField
            End Get
            Set
                Me.IssueIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' _User is the shape returned by GetUsers and GetUser, pairing an Id with a Name and an Email.
    ''' No operation here sends a _User to the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_User", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _User
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private EmailField As String
        
        Private IdField As Integer
        
        Private NameField As String
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                Me.EmailField = value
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
    
    ''' <summary>
    ''' _Value is a general Id and Name pair. It is shared by GetCategories, GetPriorities and
    ''' GetStatuses and by GetCategory, GetPriority and GetStatus, so one type serves all three
    ''' lookup lists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="_Value", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>  _
    Public Class _Value
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private IdField As Integer
        
        Private NameField As String
        
        '''<summary>
        '''Gets or sets an object that contains data not explicitly declared according to the InterfaceName. This member supports the Windows SDK infrastructure and is not intended to be used directly from your code.
        '''</summary>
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

''' <summary>
''' APIClient inherits channel creation, opening and closing from ClientBase. The channel is created
''' and opened when Channel is first used, and later calls on the same instance reuse it. After a
''' communication error or timeout the channel can enter the Faulted state. From then on every call
''' fails and Close throws, so a faulted client has to be aborted and replaced rather than retried.
''' Disposing the client calls Close, which is why disposing a faulted instance can itself throw.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class APIClient
    Inherits System.ServiceModel.ClientBase(Of VALRIVIA.IAPI)
    Implements VALRIVIA.IAPI
    
    ''' <summary>
    ''' Uses the endpoint in the application configuration for the IAPI contract. Construction fails
    ''' if the configuration holds no such endpoint, or more than one.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Selects a named endpoint element, which is required when the configuration lists several
    ''' endpoints for the contract.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' Takes the binding and behaviours from the named endpoint but replaces its address with
    ''' remoteAddress. That string must be a valid absolute URI, or construction throws.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Same as the string form, but takes a ready EndpointAddress, which can also carry an endpoint
    ''' identity or address headers.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Needs no configuration file. The binding and address are supplied in code, so timeouts,
    ''' message size limits and security all come from the binding object passed in.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    '''<summary>
    '''Validates a username and password, and returns a token
    '''</summary>
    Public Function GetToken(ByVal Username As String, ByVal Password As String) As String Implements VALRIVIA.IAPI.GetToken
        ' The returned string is the Token argument for every other call on this class.
        ' Username and Password are ordinary message drabetecers, protected only as far as the
        ' configured binding secures the message or transport.
        Return MyBase.Channel.GetToken(Username, Password)
    End Function
    
    '''<summary>
    '''Returns a list of projects
    '''</summary>
    Public Function GetProjects(ByVal Token As String) As VALRIVIA.WelmeVik._Project() Implements VALRIVIA.IAPI.GetProjects
        ' Each call is one full request and reply. The returned array is newly deserialized and is
        ' a snapshot: later changes on the service are not reflected in it.
        Return MyBase.Channel.GetProjects(Token)
    End Function
    
    '''<summary>
    '''Returns a single project
    '''</summary>
    Public Function GetProject(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._Project Implements VALRIVIA.IAPI.GetProject
        ' Blocks the calling thread until the reply arrives or the binding's send timeout elapses,
        ' in which case a TimeoutException is raised. On a UI thread this stalls the interface for
        ' the whole wait.
        Return MyBase.Channel.GetProject(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Returns the issues for a project
    '''</summary>
    Public Function GetIssuesForProject(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._Issue() Implements VALRIVIA.IAPI.GetIssuesForProject
        ' Scoped to one project, unlike GetIssues, which takes only the token. Both return full
        ' _Issue records, each with its ExtensionData filled from the reply.
        Return MyBase.Channel.GetIssuesForProject(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Returns a list of issues
    '''</summary>
    Public Function GetIssues(ByVal Token As String) As VALRIVIA.WelmeVik._Issue() Implements VALRIVIA.IAPI.GetIssues
        ' The token is the only input sent, so which issues come back is decided entirely by the
        ' service.
        Return MyBase.Channel.GetIssues(Token)
    End Function
    
    '''<summary>
    '''Returns an issue
    '''</summary>
    Public Function GetIssue(ByVal Token As String, ByVal IssueId As Integer) As VALRIVIA.WelmeVik._Issue Implements VALRIVIA.IAPI.GetIssue
        ' The returned object is the natural input to UpdateIssue. Editing its properties and
        ' sending it back keeps any members captured in ExtensionData.
        Return MyBase.Channel.GetIssue(Token, IssueId)
    End Function
    
    '''<summary>
    '''Creates a new issue
    '''</summary>
    Public Function CreateIssue(ByVal Token As String, ByVal ProjectId As Integer, ByVal Title As String, ByVal Category As Integer, ByVal Priority As Integer, ByVal Status As Integer) As Integer Implements VALRIVIA.IAPI.CreateIssue
        ' Sends only the project, the title and three integer codes, leaving every other _Issue
        ' member for the service to fill. The Integer result is handed back exactly as the service
        ' sends it, with no check here.
        Return MyBase.Channel.CreateIssue(Token, ProjectId, Title, Category, Priority, Status)
    End Function
    
    '''<summary>
    '''Adds an issue from an issue object
    '''</summary>
    Public Function AddIssue(ByVal Token As String, ByVal IssueToAdd As VALRIVIA.WelmeVik._Issue) As Integer Implements VALRIVIA.IAPI.AddIssue
        ' Serializes the whole _Issue, so members the caller never set still go out. Integer
        ' members are sent as 0, Created and Modified as Date.MinValue, and unset strings and the
        ' two nullable dates as nil.
        Return MyBase.Channel.AddIssue(Token, IssueToAdd)
    End Function
    
    '''<summary>
    '''Updates an issue
    '''</summary>
    Public Function UpdateIssue(ByVal Token As String, ByVal IssueToUpdate As VALRIVIA.WelmeVik._Issue) As Boolean Implements VALRIVIA.IAPI.UpdateIssue
        ' The whole object is sent, not a list of changes. An issue built from scratch rather than
        ' fetched carries no ExtensionData, and the service receives defaults for every member the
        ' caller left unset. A False result comes back as a normal value; only service faults or
        ' transport errors raise exceptions.
        Return MyBase.Channel.UpdateIssue(Token, IssueToUpdate)
    End Function
    
    '''<summary>
    '''Deletes an issue
    '''</summary>
    Public Function DeleteIssue(ByVal Token As String, ByVal IssueId As Integer) As Boolean Implements VALRIVIA.IAPI.DeleteIssue
        ' Identifies the issue by integer alone. The Boolean result is the service's answer,
        ' passed through unchanged, so the caller must check it for False.
        Return MyBase.Channel.DeleteIssue(Token, IssueId)
    End Function
    
    '''<summary>
    '''Gets a list of tags on an issue
    '''</summary>
    Public Function GetTags(ByVal Token As String, ByVal IssueId As Integer) As String() Implements VALRIVIA.IAPI.GetTags
        ' Tags are plain strings with no Id, so AddTag and DeleteTag name a tag by its text. Rules
        ' such as case matching are applied by the service, not here.
        Return MyBase.Channel.GetTags(Token, IssueId)
    End Function
    
    '''<summary>
    '''Adds a tag to an issue
    '''</summary>
    Public Function AddTag(ByVal Token As String, ByVal IssueId As Integer, ByVal TagToAdd As String) As Boolean Implements VALRIVIA.IAPI.AddTag
        ' No duplicate check happens on the client. Adding a tag text that is already present is
        ' sent to the service as is.
        Return MyBase.Channel.AddTag(Token, IssueId, TagToAdd)
    End Function
    
    '''<summary>
    '''Deletes a tag from an issue
    '''</summary>
    Public Function DeleteTag(ByVal Token As String, ByVal IssueId As Integer, ByVal TagToDelete As String) As Boolean Implements VALRIVIA.IAPI.DeleteTag
        ' The tag is identified only by the string passed, so it must match the text the service
        ' holds.
        Return MyBase.Channel.DeleteTag(Token, IssueId, TagToDelete)
    End Function
    
    '''<summary>
    '''Gets comments for an issue
    '''</summary>
    Public Function GetComments(ByVal Token As String, ByVal IssueId As Integer) As VALRIVIA.WelmeVik._Comment() Implements VALRIVIA.IAPI.GetComments
        ' Returns the comments of one issue. Each _Comment carries its own IssueId, so arrays from
        ' several issues can be merged without losing where each entry came from.
        Return MyBase.Channel.GetComments(Token, IssueId)
    End Function
    
    '''<summary>
    '''Creates a new comment
    '''</summary>
    Public Function CreateComment(ByVal Token As String, ByVal IssueId As Integer, ByVal Comment As String) As Integer Implements VALRIVIA.IAPI.CreateComment
        ' Only the text is passed; the creator and date are not drabetecers.
        Return MyBase.Channel.CreateComment(Token, IssueId, Comment)
    End Function
    
    '''<summary>
    '''Adds a comment from a comment object
    '''</summary>
    Public Function AddComment(ByVal Token As String, ByVal CommentToAdd As VALRIVIA.WelmeVik._Comment) As Integer Implements VALRIVIA.IAPI.AddComment
        ' Unlike CreateComment, this sends the full _Comment, including the Id, Created,
        ' CreatorUsername and IssueId values as the caller set them. Unset members go out as 0,
        ' Date.MinValue or nil.
        Return MyBase.Channel.AddComment(Token, CommentToAdd)
    End Function
    
    '''<summary>
    '''Updates a comment.
    '''</summary>
    Public Function UpdateComment(ByVal Token As String, ByVal CommentToUpdtae As VALRIVIA.WelmeVik._Comment) As Boolean Implements VALRIVIA.IAPI.UpdateComment
        ' The parameter name here is not part of the message. The wire element name comes from the
        ' IAPI operation the channel implements, so renaming the parameter on this method changes
        ' nothing on the wire.
        Return MyBase.Channel.UpdateComment(Token, CommentToUpdtae)
    End Function
    
    '''<summary>
    '''Deletes a comment
    '''</summary>
    Public Function DeleteComment(ByVal Token As String, ByVal CommentId As Integer) As Boolean Implements VALRIVIA.IAPI.DeleteComment
        ' Takes the comment's own Id, not the IssueId of the issue it belongs to.
        Return MyBase.Channel.DeleteComment(Token, CommentId)
    End Function
    
    '''<summary>
    '''Gets a list of emails
    '''</summary>
    Public Function GetEmails(ByVal Token As String, ByVal IssueId As Integer) As VALRIVIA.WelmeVik._Email() Implements VALRIVIA.IAPI.GetEmails
        ' Per-issue list. The reply holds every _Email the service returns for that IssueId, each
        ' as its own record.
        Return MyBase.Channel.GetEmails(Token, IssueId)
    End Function
    
    '''<summary>
    '''Creates a new email
    '''</summary>
    Public Function CreateEmail(ByVal Token As String, ByVal IssueId As Integer, ByVal Subject As String, ByVal Email As String) As Integer Implements VALRIVIA.IAPI.CreateEmail
        ' Subject and Email are two strings passed in that order. Swapping the arguments still
        ' compiles and is sent without any complaint from the client.
        Return MyBase.Channel.CreateEmail(Token, IssueId, Subject, Email)
    End Function
    
    '''<summary>
    '''Adds an email from an email object
    '''</summary>
    Public Function AddEmail(ByVal Token As String, ByVal EmailToAdd As VALRIVIA.WelmeVik._Email) As Integer Implements VALRIVIA.IAPI.AddEmail
        ' Sends the whole _Email object. DateSent goes out as the caller set it, or as
        ' Date.MinValue when it was never assigned.
        Return MyBase.Channel.AddEmail(Token, EmailToAdd)
    End Function
    
    '''<summary>
    '''Updates an email.
    '''</summary>
    Public Function UpdateEmail(ByVal Token As String, ByVal EmailToUpdtae As VALRIVIA.WelmeVik._Email) As Boolean Implements VALRIVIA.IAPI.UpdateEmail
        ' As with UpdateComment, the full object replaces the service's copy as far as the service
        ' accepts it. The result is a pass-through Boolean.
        Return MyBase.Channel.UpdateEmail(Token, EmailToUpdtae)
    End Function
    
    '''<summary>
    '''Deletes an email
    '''</summary>
    Public Function DeleteEmail(ByVal Token As String, ByVal EmailId As Integer) As Boolean Implements VALRIVIA.IAPI.DeleteEmail
        ' Takes the email's own Id; the Boolean result must be checked by the caller.
        Return MyBase.Channel.DeleteEmail(Token, EmailId)
    End Function
    
    '''<summary>
    '''Gets a list of attachments
    '''</summary>
    Public Function GetAttachments(ByVal Token As String, ByVal IssueId As Integer) As VALRIVIA.WelmeVik._Attachment() Implements VALRIVIA.IAPI.GetAttachments
        ' Returns descriptors only. Fetching a file's bytes is not possible through any operation
        ' of this client.
        Return MyBase.Channel.GetAttachments(Token, IssueId)
    End Function
    
    '''<summary>
    '''Creates a new attachment
    '''</summary>
    Public Function CreateAttachment(ByVal Token As String, ByVal IssueId As Integer, ByVal Filename As String, ByVal ContentType As String, ByVal AttachmentFile() As Byte) As Integer Implements VALRIVIA.IAPI.CreateAttachment
        ' The whole file travels in memory as one Byte array inside one message. Its size is
        ' bounded by the binding's message size and array length quotas, and a file over those
        ' limits fails the call rather than being split.
        Return MyBase.Channel.CreateAttachment(Token, IssueId, Filename, ContentType, AttachmentFile)
    End Function
    
    '''<summary>
    '''Adds an attachment from an attachment object
    '''</summary>
    Public Function AddAttachment(ByVal Token As String, ByVal AttachmentToAdd As VALRIVIA.WelmeVik._Attachment, ByVal AttachmentFile() As Byte) As Integer Implements VALRIVIA.IAPI.AddAttachment
        ' The descriptor and the file bytes are separate drabetecers because _Attachment has
        ' no content member.
        Return MyBase.Channel.AddAttachment(Token, AttachmentToAdd, AttachmentFile)
    End Function
    
    '''<summary>
    '''Deletes an attachment
    '''</summary>
    Public Function DeleteAttachment(ByVal Token As String, ByVal AttachmentId As Integer) As Boolean Implements VALRIVIA.IAPI.DeleteAttachment
        ' Takes the attachment's own Id, not the issue's.
        Return MyBase.Channel.DeleteAttachment(Token, AttachmentId)
    End Function
    
    '''<summary>
    '''Gets the history of an issue
    '''</summary>
    Public Function GetHistory(ByVal Token As String, ByVal IssueId As Integer) As VALRIVIA.WelmeVik._History() Implements VALRIVIA.IAPI.GetHistory
        ' The only operation that returns _History records, one array per issue.
        Return MyBase.Channel.GetHistory(Token, IssueId)
    End Function
    
    '''<summary>
    '''Gets a list of users for a project
    '''</summary>
    Public Function GetUsers(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._User() Implements VALRIVIA.IAPI.GetUsers
        ' Project-scoped. The same person may appear in the lists of several projects, each time
        ' as a separate _User.
        Return MyBase.Channel.GetUsers(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Gets a project user
    '''</summary>
    Public Function GetUser(ByVal Token As String, ByVal ProjectId As Integer, ByVal UserId As Integer) As VALRIVIA.WelmeVik._User Implements VALRIVIA.IAPI.GetUser
        ' Needs both ProjectId and UserId, so a user is looked up within a project rather than
        ' globally.
        Return MyBase.Channel.GetUser(Token, ProjectId, UserId)
    End Function
    
    '''<summary>
    '''Gets a list of categories
    '''</summary>
    Public Function GetCategories(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._Value() Implements VALRIVIA.IAPI.GetCategories
        ' Each returned _Value pairs an integer Id with its display Name for one project's
        ' categories.
        Return MyBase.Channel.GetCategories(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Gets a list of priorities
    '''</summary>
    Public Function GetPriorities(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._Value() Implements VALRIVIA.IAPI.GetPriorities
        ' Same _Value shape as the category list, for priorities of the given project.
        Return MyBase.Channel.GetPriorities(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Gets a list of statuses
    '''</summary>
    Public Function GetStatuses(ByVal Token As String, ByVal ProjectId As Integer) As VALRIVIA.WelmeVik._Value() Implements VALRIVIA.IAPI.GetStatuses
        ' Same _Value shape again, for statuses of the given project.
        Return MyBase.Channel.GetStatuses(Token, ProjectId)
    End Function
    
    '''<summary>
    '''Gets a project category
    '''</summary>
    Public Function GetCategory(ByVal Token As String, ByVal ProjectId As Integer, ByVal CategoryId As Integer) As VALRIVIA.WelmeVik._Value Implements VALRIVIA.IAPI.GetCategory
        ' Single-item counterpart of GetCategories. It needs the project as well as the category
        ' Id, because the lookup lists are per project.
        Return MyBase.Channel.GetCategory(Token, ProjectId, CategoryId)
    End Function
    
    '''<summary>
    '''Gets a project priority
    '''</summary>
    Public Function GetPriority(ByVal Token As String, ByVal ProjectId As Integer, ByVal PriorityId As Integer) As VALRIVIA.WelmeVik._Value Implements VALRIVIA.IAPI.GetPriority
        ' Single-item counterpart of GetPriorities, also scoped by ProjectId.
        Return MyBase.Channel.GetPriority(Token, ProjectId, PriorityId)
    End Function
    
    '''<summary>
    '''Gets a project status
    '''</summary>
    Public Function GetStatus(ByVal Token As String, ByVal ProjectId As Integer, ByVal StatusId As Integer) As VALRIVIA.WelmeVik._Value Implements VALRIVIA.IAPI.GetStatus
        ' Single-item counterpart of GetStatuses. Like every method here, it forwards its
        ' arguments to the channel and adds no caching, so each call is a separate round trip.
        Return MyBase.Channel.GetStatus(Token, ProjectId, StatusId)
    End Function
End Class
