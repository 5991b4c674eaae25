Imports System.ServiceModel
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports PRIA_Conversion
Imports PRIA_Conversion.Version2
Imports Utilities.DataTypes
Imports Utilities.Extensions

''' <summary>
''' The eRecording service that vendors call: it takes PRIA packages and answers with PRIA
''' responses. Wrong credentials, unknown packages and invalid requests are answered as a response
''' whose status carries the errors.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class ERecordingService
    Implements IERecordingPlugin

    ''' <summary>
    ''' _plugin is used only by SubmitPackage, to send a notification once a package is saved;
    ''' because the service runs as a single instance, this one Plugin serves every call.
    ''' </summary>
    Private ReadOnly _plugin As Plugin

    Public Sub New(plugin As Plugin)
        _plugin = plugin
    End Sub

    ''' <summary>
    ''' Every path ends in an InitialDocumentStatus response built from the same request object, so
    ''' a failure reaches the vendor as errors in that response's status rather than as a fault.
    ''' </summary>
    Public Function SubmitPackage(PRIA_Package As String, userName As String, password As String) As String Implements IERecordingPlugin.SubmitPackage
        Dim request = NewRequest(PRIA_Package)
        Try
            ' Credentials are checked before the package is parsed, so a bad login is answered
            ' without reading the package XML.
            If Not Repository.Vendors.AreVendorCredentialsValid(userName, password) Then
                Return Respond(ResponseType.InitialDocumentStatus, Failed(request, "Vendor credentials are not correct."))
            End If

            ' The filter runs before the vendor comparison below, which reads
            ' request.SubmittingParty; any errors the filter records stay on the request.
            Call New RequestGroupFilter(request, PRIA_Package.ToQueryable()).Process()
            ' A package is filed only under the vendor whose credentials came with it.
            If request.SubmittingParty IsNot Nothing AndAlso request.SubmittingParty.Id <> Repository.Vendors.GetVendor(userName, password).Id Then
                Return Respond(ResponseType.InitialDocumentStatus, Failed(request, "Vendor credentials are not correct."))
            End If
            ' The package is saved and announced only when nothing has gone wrong; otherwise the
            ' response still lists every recorded error.
            If request.Status.Errors.Count = 0 Then
                Repository.Packages.SaveNewlySubmittedPackage(request)
                _plugin.Notify(String.Format("Package {0} was received from {1}.", request.PackageNumber, request.SubmittingParty.UnparsedName), request.PackageNumber)
            End If
        Catch ex As Exception
            ' The result of Failed is not needed here: it changes the same request that the final
            ' Respond answers with, so the exception message appears among its errors.
            Failed(request, ex.Message)
        End Try

        Return Respond(ResponseType.InitialDocumentStatus, request)
    End Function

    Public Function GetStatus(packageId As String, username As String, password As String) As String Implements IERecordingPlugin.GetStatus
        ' GetStatus and RetrieveRecordedPackage differ only in response type and both load through
        ' RetrievePackage; RetrieveRejectedPackage passes True so Retrieve uses RetrieveRejected
        ' instead.
        Return Retrieve(packageId, username, password, ResponseType.Status, False)
    End Function

    Public Function RetrieveRecordedPackage(packageId As String, username As String, password As String) As String Implements IERecordingPlugin.RetrieveRecordedPackage
        Return Retrieve(packageId, username, password, ResponseType.RetrieveRecorded, False)
    End Function

    Public Function RetrieveRejectedPackage(packageId As String, username As String, password As String) As String Implements IERecordingPlugin.RetrieveRejectedPackage
        Return Retrieve(packageId, username, password, ResponseType.RetrieveRejected, True)
    End Function

    Public Function GetDocumentTypes(username As String, password As String) As String Implements IERecordingPlugin.GetDocumentTypes
        ' No package XML comes with this call, so the request starts with an empty original
        ' request and serves only to carry errors.
        Dim request = NewRequest(String.Empty)
        Try
            If Not Repository.Vendors.AreVendorCredentialsValid(username, password) Then
                Return Respond(ResponseType.InitialDocumentStatus, Failed(request, "Vendor credentials are not correct."))
            End If
            Return Respond(ResponseType.DocumentTypes, request)
        Catch ex As Exception
            Return Respond(ResponseType.InitialDocumentStatus, Failed(request, ex.Message))
        End Try
    End Function

    Public Sub SendConnectionInfo(server As String, database As String, username As String, password As String) Implements IERecordingPlugin.SendConnectionInfo
        ' Unlike the other operations, this one checks no vendor credentials and returns no
        ' response.
        Repository.CreateConnectionString(server, database, username, password)
    End Sub

#Region "Private Methods"

    ''' <summary>
    ''' Loads the vendor's package by its number, reads it again from its original request, and
    ''' answers with the given response. A response that cannot be built is answered with its error.
    ''' </summary>
    Private Function Retrieve(packageNumber As String, username As String, password As String, type As ResponseType, rejected As Boolean) As String
        ' This placeholder is replaced by the loaded package; if the vendor or package lookup
        ' throws, the error is recorded on the placeholder instead.
        Dim request = NewRequest(String.Empty)
        Try
            Dim vendor = Repository.Vendors.GetVendor(username, password)
            request = If(rejected, Repository.Packages.RetrieveRejected(packageNumber, vendor.Code), Repository.Packages.RetrievePackage(packageNumber, vendor.Code))
            ' Only a package with a positive ePackageId is rehydrated; any other result is
            ' answered as it came back from the repository.
            If request.ePackageId > 0 Then
                Dim converter As IConversionController = New ConversionController()
                converter.Rehydrate(request)
            End If
            Return Respond(type, request)
        Catch ex As Exception
            Return Respond(ResponseType.InitialDocumentStatus, Failed(request, ex.Message))
        End Try
    End Function

    Private Shared Function NewRequest(xml As String) As IRequestPackage
        ' Each request starts with status Received and the current time; Failed later switches the
        ' status to Error.
        Return New ERequestPackage(Date.Now) With {.Status = New Status With {.Description = StatusType.Received}, .OriginalXmlRequest = xml}
    End Function

    Private Shared Function Failed(request As IRequestPackage, message As String) As IRequestPackage
        ' Failed changes and returns the same request, so a caller may pass it straight to Respond
        ' or ignore the result.
        request.Status.Description = StatusType.Error
        request.Status.Errors.Add(New RecordingError With {.Message = message})
        Return request
    End Function

    Private Shared Function Respond(type As ResponseType, request As IRequestPackage) As String
        Return New ResponseGroupBuilder(New EResponsePackage With {.ResponseType = type}, request).Build().ToString()
    End Function

#End Region

End Class
