' Defines the metrics contract, under its own XML namespace, with one message-style operation,
' SubmitMetric, which the client proxy invokes through its channel.
Option Strict On
Option Explicit On


Namespace MetricsService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://metrics.drabetec.net/", ConfigurationName:="MetricsService.MetricDataCollectionSoap")>  _
    Public Interface MetricDataCollectionSoap
        
        ''' <summary>
        ''' ReplyAction "*" means the reply is not matched against a specific action URI.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://metrics.drabetec.net/SubmitMetric", ReplyAction:="*")>  _
        Function SubmitMetric(ByVal request As FanSelector.MetricsService.SubmitMetricRequest) As FanSelector.MetricsService.SubmitMetricResponse
    End Interface
    
End Namespace
