' Stand-in for the outside support tracker's WCF service (https://support.example/api.svc), which
' cannot be had. It hosts, over basicHttpBinding on 127.0.0.1, the operations of contract IAPI that
' the exception reporter calls, keeps the issues it receives in memory and, when given a folder,
' writes each issue there (issue.txt with title, reporter, tags and comments, plus its attachments).
' Run: mono SupportTracker.exe [address, default http://127.0.0.1:8783/api.svc] [folder, default ./reports]
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Threading

<DataContract(Name:="_Issue", [Namespace]:="http://schemas.datacontract.org/2004/07/WelmeVik")>
Public Class Issue
    <DataMember> Public Property Id As Integer
    <DataMember> Public Property ProjectId As Integer
    <DataMember> Public Property Title As String
    <DataMember> Public Property ReportedBy As String
    <DataMember> Public Property Created As Date
    <DataMember> Public Property HasAttachments As Boolean
    Public ReadOnly Tags As New List(Of String)
    Public ReadOnly Comments As New List(Of String)
    Public ReadOnly Attachments As New List(Of KeyValuePair(Of String, Byte()))
End Class

<ServiceContract(Name:="IAPI", [Namespace]:="http://tempuri.org/")>
Public Interface ITrackerAPI
    <OperationContract(Action:="http://tempuri.org/IAPI/GetToken", ReplyAction:="http://tempuri.org/IAPI/GetTokenResponse")>
    Function GetToken(Username As String, Password As String) As String
    <OperationContract(Action:="http://tempuri.org/IAPI/CreateIssue", ReplyAction:="http://tempuri.org/IAPI/CreateIssueResponse")>
    Function CreateIssue(Token As String, ProjectId As Integer, Title As String, Category As Integer, Priority As Integer, Status As Integer) As Integer
    <OperationContract(Action:="http://tempuri.org/IAPI/GetIssue", ReplyAction:="http://tempuri.org/IAPI/GetIssueResponse")>
    Function GetIssue(Token As String, IssueId As Integer) As Issue
    <OperationContract(Action:="http://tempuri.org/IAPI/UpdateIssue", ReplyAction:="http://tempuri.org/IAPI/UpdateIssueResponse")>
    Function UpdateIssue(Token As String, IssueToUpdate As Issue) As Boolean
    <OperationContract(Action:="http://tempuri.org/IAPI/AddTag", ReplyAction:="http://tempuri.org/IAPI/AddTagResponse")>
    Function AddTag(Token As String, IssueId As Integer, TagToAdd As String) As Boolean
    <OperationContract(Action:="http://tempuri.org/IAPI/CreateComment", ReplyAction:="http://tempuri.org/IAPI/CreateCommentResponse")>
    Function CreateComment(Token As String, IssueId As Integer, Comment As String) As Integer
    <OperationContract(Action:="http://tempuri.org/IAPI/CreateAttachment", ReplyAction:="http://tempuri.org/IAPI/CreateAttachmentResponse")>
    Function CreateAttachment(Token As String, IssueId As Integer, Filename As String, ContentType As String, AttachmentFile() As Byte) As Integer
End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single, UseSynchronizationContext:=False)>
Public Class Tracker
    Implements ITrackerAPI

    Private ReadOnly _Folder As String
    Private ReadOnly _Tokens As New Dictionary(Of String, String)
    Private _NextId As Integer = 0

    ''' <summary>The issues received, by id.</summary>
    Public ReadOnly Issues As New Dictionary(Of Integer, Issue)

    ''' <summary>Raised after every change to an issue (created, updated, tagged, commented, attached).</summary>
    Public Event IssueChanged(issue As Issue)

    Public Sub New(Optional Folder As String = Nothing)
        _Folder = Folder
    End Sub

    Public Function GetToken(Username As String, Password As String) As String Implements ITrackerAPI.GetToken
        Dim token As String = Guid.NewGuid().ToString()
        _Tokens(token) = Username
        Return token
    End Function

    Private Function Find(Token As String, IssueId As Integer) As Issue
        If Not _Tokens.ContainsKey(Token) Then Throw New FaultException("Invalid token")
        If Not Issues.ContainsKey(IssueId) Then Throw New FaultException("No issue " & IssueId)
        Return Issues(IssueId)
    End Function

    Public Function CreateIssue(Token As String, ProjectId As Integer, Title As String, Category As Integer, Priority As Integer, Status As Integer) As Integer Implements ITrackerAPI.CreateIssue
        If Not _Tokens.ContainsKey(Token) Then Throw New FaultException("Invalid token")
        _NextId += 1
        Dim created As New Issue With {.Id = _NextId, .ProjectId = ProjectId, .Title = Title, .ReportedBy = _Tokens(Token), .Created = Date.UtcNow}
        Issues(created.Id) = created
        Changed(created)
        Return created.Id
    End Function

    Public Function GetIssue(Token As String, IssueId As Integer) As Issue Implements ITrackerAPI.GetIssue
        Return Find(Token, IssueId)
    End Function

    Public Function UpdateIssue(Token As String, IssueToUpdate As Issue) As Boolean Implements ITrackerAPI.UpdateIssue
        Dim stored As Issue = Find(Token, IssueToUpdate.Id)
        stored.Title = IssueToUpdate.Title
        stored.ReportedBy = IssueToUpdate.ReportedBy
        Changed(stored)
        Return True
    End Function

    Public Function AddTag(Token As String, IssueId As Integer, TagToAdd As String) As Boolean Implements ITrackerAPI.AddTag
        Dim stored As Issue = Find(Token, IssueId)
        stored.Tags.Add(TagToAdd)
        Changed(stored)
        Return True
    End Function

    Public Function CreateComment(Token As String, IssueId As Integer, Comment As String) As Integer Implements ITrackerAPI.CreateComment
        Dim stored As Issue = Find(Token, IssueId)
        stored.Comments.Add(Comment)
        Changed(stored)
        Return stored.Comments.Count
    End Function

    Public Function CreateAttachment(Token As String, IssueId As Integer, Filename As String, ContentType As String, AttachmentFile() As Byte) As Integer Implements ITrackerAPI.CreateAttachment
        Dim stored As Issue = Find(Token, IssueId)
        stored.Attachments.Add(New KeyValuePair(Of String, Byte())(Path.GetFileName(Filename), AttachmentFile))
        stored.HasAttachments = True
        Changed(stored)
        Return stored.Attachments.Count
    End Function

    Private Sub Changed(issue As Issue)
        If _Folder IsNot Nothing Then
            Dim folder As String = Path.Combine(_Folder, "issue-" & issue.Id)
            Directory.CreateDirectory(folder)
            Using sw As New StreamWriter(Path.Combine(folder, "issue.txt"))
                sw.WriteLine("Issue {0} (project {1}): {2}", issue.Id, issue.ProjectId, issue.Title)
                sw.WriteLine("Reported by: {0}, created {1:u}", issue.ReportedBy, issue.Created)
                sw.WriteLine("Tags: {0}", String.Join(", ", issue.Tags))
                For Each c As String In issue.Comments
                    sw.WriteLine("Comment: {0}", c)
                Next
            End Using
            For Each a As KeyValuePair(Of String, Byte()) In issue.Attachments
                File.WriteAllBytes(Path.Combine(folder, a.Key), a.Value)
            Next
        End If
        RaiseEvent IssueChanged(issue)
    End Sub
End Class

Public Class TrackerHost
    Private ReadOnly _Host As ServiceHost

    Public ReadOnly Tracker As Tracker

    Public Sub New(Address As String, Optional Folder As String = Nothing)
        Tracker = New Tracker(Folder)
        _Host = New ServiceHost(Tracker)
        ' Screen captures travel as one byte array, so the message limits are raised.
        Dim binding As New BasicHttpBinding(BasicHttpSecurityMode.None) With {.MaxReceivedMessageSize = 64 * 1024 * 1024}
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        _Host.AddServiceEndpoint(GetType(ITrackerAPI), binding, New Uri(Address))
    End Sub

    Public Sub Start()
        _Host.Open()
    End Sub

    Public Sub [Stop]()
        _Host.Close()
    End Sub

    Public Shared Sub Main(args() As String)
        Dim host As New TrackerHost(If(args.Length > 0, args(0), "http://127.0.0.1:8783/api.svc"), If(args.Length > 1, args(1), "reports"))
        AddHandler host.Tracker.IssueChanged, Sub(i) Console.WriteLine("SupportTracker: issue {0} ""{1}"", {2} comment(s), {3} attachment(s)", i.Id, i.Title, i.Comments.Count, i.Attachments.Count)
        host.Start()
        Console.WriteLine("SupportTracker listening; stop with Ctrl+C")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Class
