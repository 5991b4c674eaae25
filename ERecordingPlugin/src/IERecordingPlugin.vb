' Declares WCF contracts: a request-reply plugin service whose operations take credentials on
' every call and return string results, and a duplex reception service that pushes one-way
' notifications back to connected clients through a callback interface.
Imports System.ServiceModel

Public Interface IClientCallback

    ''' <summary>
    ''' One-way, so the service sends the notification without waiting for the client to finish
    ''' handling it.
    ''' </summary>
    <OperationContract(IsOneWay:=True)>
    Sub Received(notification As String)

End Interface


<ServiceContract([Namespace]:="http://plugin.example")>
Public Interface IERecordingPlugin

    <OperationContract()>
    Function SubmitPackage(PRIA_Package As String, userName As String, password As String) As String

    <OperationContract()>
    Function GetStatus(packageId As String, username As String, password As String) As String

    <OperationContract()>
    Function RetrieveRecordedPackage(packageId As String, username As String, password As String) As String

    <OperationContract()>
    Function RetrieveRejectedPackage(packageId As String, username As String, password As String) As String

    <OperationContract()>
    function GetDocumentTypes(username As String, password As String) As String

    <OperationContract()>
    sub SendConnectionInfo(server As String, database As String, username As String, password As String)
End Interface

''' <summary>
''' CallbackContract binds IClientCallback to this service, so a client connecting through it must
''' implement Received.
''' </summary>
<ServiceContract([Namespace]:="http://plugin.example", CallbackContract:=GetType(IClientCallback))>
Public Interface IReceptionService

    ''' <summary>
    ''' Not one-way, so the caller blocks until registration completes and receives any fault.
    ''' </summary>
    <OperationContract(IsOneWay:=False)>
    Sub RegisterServer(value As String)

    <OperationContract(IsOneWay:=True)>
    Sub Notify(notification As String)

End Interface
