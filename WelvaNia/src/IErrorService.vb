' Declares two WCF service contracts: IErrorService takes error reports as plain or XML strings,
' and IErrorData returns the collected errors as a list of strings.
Imports System.ServiceModel


<ServiceContract()> _
Public Interface IErrorService

    <OperationContract()> _
    Sub ReportErrorUseXml(ByVal xmlError As String)

    <OperationContract()> _
    Sub ReportError(ByVal errorData As String)

End Interface

<ServiceContract()> _
Public Interface IErrorData

    <OperationContract()> _
    Function RetrieveErrors() As List(Of String)

End Interface
