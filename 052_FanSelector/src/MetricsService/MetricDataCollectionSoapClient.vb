' WCF client proxy for the metrics collection service, built on ClientBase over the
' MetricDataCollectionSoap contract, which it also implements. Callers use
' SubmitMetric(MetricItem), which wraps the item in a request message and sends it through the
' explicit contract implementation to the channel. The constructors only choose the endpoint
' configuration, address or binding.
Imports System.ServiceModel

Namespace MetricsService
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
Public Class MetricDataCollectionSoapClient
    Inherits System.ServiceModel.ClientBase(Of FanSelector.MetricsService.MetricDataCollectionSoap)
    Implements FanSelector.MetricsService.MetricDataCollectionSoap

    ''' <summary>
    ''' With no arguments, ClientBase takes the endpoint for this contract from the application
    ''' configuration.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    ''' <summary>
    ''' This member is marked Advanced so editors can hide it. It forwards the message-wrapped
    ''' request to the channel unchanged.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Function MetricsService_MetricDataCollectionSoap_SubmitMetric(ByVal request As FanSelector.MetricsService.SubmitMetricRequest) As FanSelector.MetricsService.SubmitMetricResponse Implements FanSelector.MetricsService.MetricDataCollectionSoap.SubmitMetric
        Return MyBase.Channel.SubmitMetric(request)
    End Function

    Public Overloads Sub SubmitMetric(ByVal MetricItem As FanSelector.MetricsService.MetricItem)
        Dim inValue As FanSelector.MetricsService.SubmitMetricRequest = New FanSelector.MetricsService.SubmitMetricRequest
        inValue.Body = New FanSelector.MetricsService.SubmitMetricRequestBody
        inValue.Body.MetricItem = MetricItem
        ' Casting Me to the contract calls the implementing function above rather than this
        ' overload, and the returned response is discarded.
        CType(Me, FanSelector.MetricsService.MetricDataCollectionSoap).SubmitMetric(inValue)
    End Sub
End Class
End Namespace
