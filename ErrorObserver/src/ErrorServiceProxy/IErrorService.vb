' Declares the client-side WCF contract for sending error reports to a remote error service, where
' each operation carries the error as one string and is matched by its SOAP action name.
Option Strict On
Option Explicit On


Namespace ErrorServiceProxy
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ErrorServiceProxy.IErrorService")>  _
    Public Interface IErrorService
        
        ''' <summary>
        ''' With no one-way setting, both operations are request-reply, so a caller waits for the
        ''' service's empty response before continuing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IErrorService/ReportErrorUseXml", ReplyAction:="http://tempuri.org/IErrorService/ReportErrorUseXmlResponse")>  _
        Sub ReportErrorUseXml(ByVal xmlError As String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IErrorService/ReportError", ReplyAction:="http://tempuri.org/IErrorService/ReportErrorResponse")>  _
        Sub ReportError(ByVal errorData As String)
    End Interface
    
End Namespace
