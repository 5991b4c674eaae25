' WCF client proxy for an error-reporting service. Each constructor only hands its endpoint
' settings to ClientBase. Each operation forwards its string argument unchanged through the
' channel that ClientBase builds from those settings.
Option Strict On
Option Explicit On


Namespace ErrorServiceProxy
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class ErrorServiceClient
        Inherits System.ServiceModel.ClientBase(Of ErrorServiceProxy.IErrorService)
        Implements ErrorServiceProxy.IErrorService
        
        ''' <summary>
        ''' Uses the endpoint configured for IErrorService in the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The address string replaces the address of the named configuration endpoint.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Skips configuration entirely, so binding and address must both be supplied in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Sub ReportErrorUseXml(ByVal xmlError As String) Implements ErrorServiceProxy.IErrorService.ReportErrorUseXml
            ' Nothing is caught here, so service or communication failures reach the caller.
            Me.Channel.ReportErrorUseXml(xmlError)
        End Sub
        
        Public Sub ReportError(ByVal errorData As String) Implements ErrorServiceProxy.IErrorService.ReportError
            Me.Channel.ReportError(errorData)
        End Sub
    End Class
End Namespace
