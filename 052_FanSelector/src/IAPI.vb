' Declares the WCF service contract for a remote issue-tracking service covering projects, issues,
' tags, comments, emails, attachments, history, users, and per-project categories, priorities and
' statuses. GetToken exchanges a username and password for a string. Every other operation takes a
' Token string as its first argument, matching what GetToken returns. Records travel as the
' imported WelmeVik types such as _Project, _Issue and _Comment. Each operation is matched by its
' Action and ReplyAction URI, so those strings must stay exactly as they are for calls to reach
' the service.
Imports FanSelector.WelmeVik

''' <summary>
''' No Namespace is set on the contract, so the default namespace applies, which is why every Action
''' below sits under tempuri.org/IAPI. An endpoint in configuration must name this contract "IAPI"
''' to bind to it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute(ConfigurationName:="IAPI")>  _
Public Interface IAPI

    ''' <summary>
    ''' GetToken is the only operation without a Token argument. It turns credentials into the
    ''' string that every other call passes first.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetToken", ReplyAction:="http://tempuri.org/IAPI/GetTokenResponse")>  _
    Function GetToken(ByVal Username As String, ByVal Password As String) As String

    ''' <summary>
    ''' Projects come either as a full array or singly by ProjectId. The same ProjectId scopes the
    ''' issue, user and lookup-value operations below.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetProjects", ReplyAction:="http://tempuri.org/IAPI/GetProjectsResponse")>  _
    Function GetProjects(ByVal Token As String) As WelmeVik._Project()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetProject", ReplyAction:="http://tempuri.org/IAPI/GetProjectResponse")>  _
    Function GetProject(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._Project

    ''' <summary>
    ''' Issues can be fetched for one project here, or without any project filter through GetIssues.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetIssuesForProject", ReplyAction:="http://tempuri.org/IAPI/GetIssuesForProjectResponse")>  _
    Function GetIssuesForProject(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._Issue()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetIssues", ReplyAction:="http://tempuri.org/IAPI/GetIssuesResponse")>  _
    Function GetIssues(ByVal Token As String) As WelmeVik._Issue()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetIssue", ReplyAction:="http://tempuri.org/IAPI/GetIssueResponse")>  _
    Function GetIssue(ByVal Token As String, ByVal IssueId As Integer) As WelmeVik._Issue

    ''' <summary>
    ''' CreateIssue builds an issue from separate fields, passing category, priority and status as
    ''' Integer codes. AddIssue takes a whole _Issue instead, and both return an Integer.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/CreateIssue", ReplyAction:="http://tempuri.org/IAPI/CreateIssueResponse")>  _
    Function CreateIssue(ByVal Token As String, ByVal ProjectId As Integer, ByVal Title As String, ByVal Category As Integer, ByVal Priority As Integer, ByVal Status As Integer) As Integer

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/AddIssue", ReplyAction:="http://tempuri.org/IAPI/AddIssueResponse")>  _
    Function AddIssue(ByVal Token As String, ByVal IssueToAdd As WelmeVik._Issue) As Integer

    ''' <summary>
    ''' Update and delete report their outcome only as a Boolean rather than returning the changed
    ''' issue.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/UpdateIssue", ReplyAction:="http://tempuri.org/IAPI/UpdateIssueResponse")>  _
    Function UpdateIssue(ByVal Token As String, ByVal IssueToUpdate As WelmeVik._Issue) As Boolean

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/DeleteIssue", ReplyAction:="http://tempuri.org/IAPI/DeleteIssueResponse")>  _
    Function DeleteIssue(ByVal Token As String, ByVal IssueId As Integer) As Boolean

    ''' <summary>
    ''' Tags are plain strings with no id of their own, so AddTag and DeleteTag identify a tag by
    ''' its text on the given issue.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetTags", ReplyAction:="http://tempuri.org/IAPI/GetTagsResponse")>  _
    Function GetTags(ByVal Token As String, ByVal IssueId As Integer) As String()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/AddTag", ReplyAction:="http://tempuri.org/IAPI/AddTagResponse")>  _
    Function AddTag(ByVal Token As String, ByVal IssueId As Integer, ByVal TagToAdd As String) As Boolean

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/DeleteTag", ReplyAction:="http://tempuri.org/IAPI/DeleteTagResponse")>  _
    Function DeleteTag(ByVal Token As String, ByVal IssueId As Integer, ByVal TagToDelete As String) As Boolean

    ''' <summary>
    ''' Comments follow the same pattern as issues: CreateComment takes loose values, and AddComment
    ''' takes a complete _Comment.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetComments", ReplyAction:="http://tempuri.org/IAPI/GetCommentsResponse")>  _
    Function GetComments(ByVal Token As String, ByVal IssueId As Integer) As WelmeVik._Comment()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/CreateComment", ReplyAction:="http://tempuri.org/IAPI/CreateCommentResponse")>  _
    Function CreateComment(ByVal Token As String, ByVal IssueId As Integer, ByVal Comment As String) As Integer

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/AddComment", ReplyAction:="http://tempuri.org/IAPI/AddCommentResponse")>  _
    Function AddComment(ByVal Token As String, ByVal CommentToAdd As WelmeVik._Comment) As Integer

    ''' <summary>
    ''' Drabetecer names become element names in the message, so correcting this spelling changes
    ''' what is sent.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/UpdateComment", ReplyAction:="http://tempuri.org/IAPI/UpdateCommentResponse")>  _
    Function UpdateComment(ByVal Token As String, ByVal CommentToUpdtae As WelmeVik._Comment) As Boolean

    ''' <summary>
    ''' Deletion needs only the CommentId, not the issue it belongs to. DeleteEmail and
    ''' DeleteAttachment work the same way with their own ids.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/DeleteComment", ReplyAction:="http://tempuri.org/IAPI/DeleteCommentResponse")>  _
    Function DeleteComment(ByVal Token As String, ByVal CommentId As Integer) As Boolean

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetEmails", ReplyAction:="http://tempuri.org/IAPI/GetEmailsResponse")>  _
    Function GetEmails(ByVal Token As String, ByVal IssueId As Integer) As WelmeVik._Email()

    ''' <summary>
    ''' CreateEmail takes the subject and body as separate strings, while AddEmail takes a prepared
    ''' _Email.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/CreateEmail", ReplyAction:="http://tempuri.org/IAPI/CreateEmailResponse")>  _
    Function CreateEmail(ByVal Token As String, ByVal IssueId As Integer, ByVal Subject As String, ByVal Email As String) As Integer

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/AddEmail", ReplyAction:="http://tempuri.org/IAPI/AddEmailResponse")>  _
    Function AddEmail(ByVal Token As String, ByVal EmailToAdd As WelmeVik._Email) As Integer

    ''' <summary>
    ''' Same as UpdateComment: this drabetecer name is part of the message, so renaming it changes
    ''' the wire format.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/UpdateEmail", ReplyAction:="http://tempuri.org/IAPI/UpdateEmailResponse")>  _
    Function UpdateEmail(ByVal Token As String, ByVal EmailToUpdtae As WelmeVik._Email) As Boolean

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/DeleteEmail", ReplyAction:="http://tempuri.org/IAPI/DeleteEmailResponse")>  _
    Function DeleteEmail(ByVal Token As String, ByVal EmailId As Integer) As Boolean

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetAttachments", ReplyAction:="http://tempuri.org/IAPI/GetAttachmentsResponse")>  _
    Function GetAttachments(ByVal Token As String, ByVal IssueId As Integer) As WelmeVik._Attachment()

    ''' <summary>
    ''' The file content travels as a Byte array in the same message as the filename and content
    ''' type, so the whole file counts toward the binding's message size limits.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/CreateAttachment", ReplyAction:="http://tempuri.org/IAPI/CreateAttachmentResponse")>  _
    Function CreateAttachment(ByVal Token As String, ByVal IssueId As Integer, ByVal Filename As String, ByVal ContentType As String, ByVal AttachmentFile() As Byte) As Integer

    ''' <summary>
    ''' AddAttachment passes the bytes as a separate argument next to the _Attachment description
    ''' rather than inside it.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/AddAttachment", ReplyAction:="http://tempuri.org/IAPI/AddAttachmentResponse")>  _
    Function AddAttachment(ByVal Token As String, ByVal AttachmentToAdd As WelmeVik._Attachment, ByVal AttachmentFile() As Byte) As Integer

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/DeleteAttachment", ReplyAction:="http://tempuri.org/IAPI/DeleteAttachmentResponse")>  _
    Function DeleteAttachment(ByVal Token As String, ByVal AttachmentId As Integer) As Boolean

    ''' <summary>
    ''' History is read-only in this contract, with no operation to add, change or remove entries.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetHistory", ReplyAction:="http://tempuri.org/IAPI/GetHistoryResponse")>  _
    Function GetHistory(ByVal Token As String, ByVal IssueId As Integer) As WelmeVik._History()

    ''' <summary>
    ''' Users are listed per project, and GetUser needs both the project id and the user id.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetUsers", ReplyAction:="http://tempuri.org/IAPI/GetUsersResponse")>  _
    Function GetUsers(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._User()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetUser", ReplyAction:="http://tempuri.org/IAPI/GetUserResponse")>  _
    Function GetUser(ByVal Token As String, ByVal ProjectId As Integer, ByVal UserId As Integer) As WelmeVik._User

    ''' <summary>
    ''' Categories, priorities and statuses share the _Value type. Each list is fetched per project,
    ''' and each single lookup takes the project id plus the item id.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetCategories", ReplyAction:="http://tempuri.org/IAPI/GetCategoriesResponse")>  _
    Function GetCategories(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._Value()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetPriorities", ReplyAction:="http://tempuri.org/IAPI/GetPrioritiesResponse")>  _
    Function GetPriorities(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._Value()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetStatuses", ReplyAction:="http://tempuri.org/IAPI/GetStatusesResponse")>  _
    Function GetStatuses(ByVal Token As String, ByVal ProjectId As Integer) As WelmeVik._Value()

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetCategory", ReplyAction:="http://tempuri.org/IAPI/GetCategoryResponse")>  _
    Function GetCategory(ByVal Token As String, ByVal ProjectId As Integer, ByVal CategoryId As Integer) As WelmeVik._Value

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetPriority", ReplyAction:="http://tempuri.org/IAPI/GetPriorityResponse")>  _
    Function GetPriority(ByVal Token As String, ByVal ProjectId As Integer, ByVal PriorityId As Integer) As WelmeVik._Value

    <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IAPI/GetStatus", ReplyAction:="http://tempuri.org/IAPI/GetStatusResponse")>  _
    Function GetStatus(ByVal Token As String, ByVal ProjectId As Integer, ByVal StatusId As Integer) As WelmeVik._Value

End Interface
