Namespace UserService
    ''' <summary>
    ''' Client proxy for the user service; the endpoint (contract UserService.UserServiceSoap) comes
    ''' from the application configuration.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>
    Partial Public Class UserServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of FanSelector.UserService.UserServiceSoap)
        Implements FanSelector.UserService.UserServiceSoap

        ''' <summary>
        ''' Takes the endpoint that the application configuration declares for the UserServiceSoap
        ''' contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Picks one endpoint by its configured name, for when the configuration holds several.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Builds the client from code, with no configuration lookup.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Forwards to the channel. The call blocks until the service answers, and the user's data
        ''' comes back as a DataSet.
        ''' </summary>
        Public Function GetUser(ByVal Username As String, ByVal Password As String) As System.Data.DataSet Implements FanSelector.UserService.UserServiceSoap.GetUser
            Return MyBase.Channel.GetUser(Username, Password)
        End Function

        ''' <summary>
        ''' Sends the DataSet back with no return value, so a failed update shows only as an
        ''' exception from the channel.
        ''' </summary>
        Public Sub UpdateUser(ByVal DataSet As System.Data.DataSet) Implements FanSelector.UserService.UserServiceSoap.UpdateUser
            MyBase.Channel.UpdateUser(DataSet)
        End Sub
    End Class
End Namespace
