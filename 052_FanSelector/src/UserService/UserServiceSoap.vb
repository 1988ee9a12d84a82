' Declares a user service contract whose operations exchange System.Data.DataSet values using
' XmlSerializer: GetUser returns a DataSet for a username and password, and UpdateUser sends one
' back.
Namespace UserService
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="UserService.UserServiceSoap")>  _
    Public Interface UserServiceSoap

        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/GetUser", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetUser(ByVal Username As String, ByVal Password As String) As System.Data.DataSet

        ''' <summary>
        ''' UpdateUser returns nothing. SupportFaults lets fault messages also be handled by
        ''' XmlSerializer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/UpdateUser", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Sub UpdateUser(ByVal DataSet As System.Data.DataSet)
    End Interface
End Namespace
