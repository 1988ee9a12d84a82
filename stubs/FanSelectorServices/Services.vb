' Stand-in for the outside user and metrics SOAP web services of FanSelector (052), which cannot be had. It hosts, over
' basicHttpBinding on 127.0.0.1, the operations the program calls:
'   UserService.asmx           GetUser(Username, Password) -> DataSet with table tUsers (one row when the e-mail address and the
'                              password hash, Base64(MD5), match a user of users.xml; none otherwise); UpdateUser(DataSet) stores
'                              the profile fields of that user back into users.xml.
'   MetricDataCollection.asmx  SubmitMetric(MetricItem): keeps every metric received and appends it to metrics.log.
' Run: mono FanSelectorServices.exe [base address, default http://127.0.0.1:8784/] [users file, default users.xml beside the program]
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Threading

<ServiceContract(Name:="UserServiceSoap", [Namespace]:="http://tempuri.org/")>
Public Interface IUserService
    <OperationContract(Action:="http://tempuri.org/GetUser", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Function GetUser(ByVal Username As String, ByVal Password As String) As DataSet
    <OperationContract(Action:="http://tempuri.org/UpdateUser", ReplyAction:="*"), XmlSerializerFormat(SupportFaults:=True)>
    Sub UpdateUser(ByVal DataSet As DataSet)
End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single, UseSynchronizationContext:=False)>
Public Class UserService
    Implements IUserService

    Private ReadOnly _File As String
    Private ReadOnly _Users As New DataSet("Users")

    Public Sub New(ByVal UsersFile As String)
        _File = UsersFile
        _Users.ReadXml(UsersFile)
    End Sub

    Private ReadOnly Property Table As DataTable
        Get
            Return _Users.Tables("tUsers")
        End Get
    End Property

    Public Function GetUser(ByVal Username As String, ByVal Password As String) As DataSet Implements IUserService.GetUser
        Dim result As New DataSet("Users")
        Dim table As DataTable = Me.Table.Clone()
        result.Tables.Add(table)
        For Each row As DataRow In Me.Table.Rows
            If String.Equals(CStr(row("fUsername")), Username, StringComparison.OrdinalIgnoreCase) AndAlso CStr(row("fPassword")) = Password Then
                table.ImportRow(row)
            End If
        Next
        Console.WriteLine("GetUser {0}: {1}", Username, If(table.Rows.Count = 1, "found", "refused"))
        Return result
    End Function

    Public Sub UpdateUser(ByVal DataSet As DataSet) Implements IUserService.UpdateUser
        If DataSet Is Nothing OrElse DataSet.Tables("tUsers") Is Nothing Then Return
        For Each changed As DataRow In DataSet.Tables("tUsers").Rows
            For Each row As DataRow In Me.Table.Rows
                If row("fUserId").ToString() = changed("fUserId").ToString() Then
                    For Each column As DataColumn In changed.Table.Columns
                        ' The password and the id stay as the service holds them.
                        If column.ColumnName = "fPassword" OrElse column.ColumnName = "fUserId" Then Continue For
                        If Not Me.Table.Columns.Contains(column.ColumnName) Then Me.Table.Columns.Add(column.ColumnName)
                        row(column.ColumnName) = changed(column)
                    Next
                    Console.WriteLine("UpdateUser {0}", row("fUsername"))
                End If
            Next
        Next
        _Users.WriteXml(_File)
    End Sub
End Class

<DataContract(Name:="MessageType", [Namespace]:="http://metrics.drabetec.net/")>
Public Enum MessageType
    <EnumMember> DrabetecMetrics = 0
    <EnumMember> ExceptionReport = 1
End Enum

<DataContract(Name:="MetricItem", [Namespace]:="http://metrics.drabetec.net/")>
Public Class MetricItem
    <DataMember(EmitDefaultValue:=False)> Public Property MetricGUID As String
    <DataMember(IsRequired:=True, Order:=1)> Public Property MessageType As MessageType
    <DataMember(IsRequired:=True, Order:=2)> Public Property ElementType As Integer
    <DataMember(IsRequired:=True, Order:=3)> Public Property UserId As Integer
    <DataMember(EmitDefaultValue:=False, Order:=4)> Public Property ItemGUID As String
    <DataMember(EmitDefaultValue:=False, Order:=5)> Public Property XMLData As String
    <DataMember(IsRequired:=True, Order:=6)> Public Property DateTime As Date
End Class

<DataContract([Namespace]:="http://metrics.drabetec.net/")>
Public Class SubmitMetricRequestBody
    <DataMember(EmitDefaultValue:=False, Order:=0)> Public MetricItem As MetricItem
End Class

<MessageContract(IsWrapped:=False)>
Public Class SubmitMetricRequest
    <MessageBodyMember(Name:="SubmitMetric", [Namespace]:="http://metrics.drabetec.net/", Order:=0)> Public Body As SubmitMetricRequestBody
End Class

<DataContract([Namespace]:="http://metrics.drabetec.net/")>
Public Class SubmitMetricResponseBody
End Class

<MessageContract(IsWrapped:=False)>
Public Class SubmitMetricResponse
    <MessageBodyMember(Name:="SubmitMetricResponse", [Namespace]:="http://metrics.drabetec.net/", Order:=0)> Public Body As New SubmitMetricResponseBody
End Class

<ServiceContract(Name:="MetricDataCollectionSoap", [Namespace]:="http://metrics.drabetec.net/")>
Public Interface IMetricDataCollection
    <OperationContract(Action:="http://metrics.drabetec.net/SubmitMetric", ReplyAction:="*")>
    Function SubmitMetric(ByVal request As SubmitMetricRequest) As SubmitMetricResponse
End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single, UseSynchronizationContext:=False)>
Public Class MetricDataCollection
    Implements IMetricDataCollection

    Private ReadOnly _Log As String
    ''' <summary>The metrics received.</summary>
    Public ReadOnly Received As New List(Of MetricItem)

    Public Sub New(ByVal LogFile As String)
        _Log = LogFile
    End Sub

    Public Function SubmitMetric(ByVal request As SubmitMetricRequest) As SubmitMetricResponse Implements IMetricDataCollection.SubmitMetric
        Dim item As MetricItem = If(request IsNot Nothing AndAlso request.Body IsNot Nothing, request.Body.MetricItem, Nothing)
        If item IsNot Nothing Then
            Received.Add(item)
            Dim line As String = String.Format("{0:s}" & vbTab & "{1}" & vbTab & "element {2}" & vbTab & "user {3}" & vbTab & "{4}", item.DateTime, item.MessageType, item.ElementType, item.UserId, item.XMLData)
            File.AppendAllText(_Log, line & Environment.NewLine)
            Console.WriteLine("Metric: " & line)
        End If
        Return New SubmitMetricResponse()
    End Function
End Class

Public Module ServicesHost
    Public Function Main(ByVal args() As String) As Integer
        Dim baseAddress As String = If(args.Length > 0, args(0), "http://127.0.0.1:8784/")
        If Not baseAddress.EndsWith("/") Then baseAddress &= "/"
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim usersFile As String = If(args.Length > 1, args(1), Path.Combine(folder, "users.xml"))

        Using users As New ServiceHost(New UserService(usersFile)), metrics As New ServiceHost(New MetricDataCollection(Path.Combine(folder, "metrics.log")))
            users.AddServiceEndpoint(GetType(IUserService), New BasicHttpBinding() With {.MaxReceivedMessageSize = 1048576}, baseAddress & "UserService.asmx")
            metrics.AddServiceEndpoint(GetType(IMetricDataCollection), New BasicHttpBinding(), baseAddress & "MetricDataCollection.asmx")
            users.Open()
            metrics.Open()
            Console.WriteLine("User and metrics services on {0} (users: {1}); Ctrl+C to stop.", baseAddress, usersFile)
            Thread.Sleep(Timeout.Infinite)
        End Using
        Return 0
    End Function
End Module
