Option Strict On
Option Explicit On

Namespace MetricsService

    ''' <summary>
    ''' Kind of message a MetricItem carries; the service files usage metrics under DrabetecMetrics.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="MessageType", [Namespace]:="http://metrics.drabetec.net/")>
    Public Enum MessageType As Integer
        ''' <summary>
        ''' Without EnumMember a data-contract enum value cannot be serialized. With no Value given,
        ''' the member travels by its name, so renaming it changes the message.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>
        DrabetecMetrics = 0
        ''' <summary>
        ''' The same rule applies here: removing this attribute makes serializing a value of 1 fail.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>
        ExceptionReport = 1
    End Enum

    ''' <summary>
    ''' With IsWrapped False the body member sits directly in the SOAP body, with no extra wrapper
    ''' element named after this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Public Class SubmitMetricResponse

        ''' <summary>
        ''' The name and namespace must match the response element the service sends, or this member
        ''' is not read from the reply.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SubmitMetricResponse", [Namespace]:="http://metrics.drabetec.net/", Order:=0)>
        Public Body As SubmitMetricResponseBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As SubmitMetricResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    ''' <summary>
    ''' It declares no data members, so a response carries no values back to the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute()>
    Public Class SubmitMetricResponseBody
        Public Sub New()
            MyBase.New
        End Sub
    End Class

End Namespace
