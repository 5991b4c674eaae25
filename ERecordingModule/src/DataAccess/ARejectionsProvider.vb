Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes keep the rejection reasons and the rejections of each package.
''' </summary>
Public MustInherit Class ARejectionsProvider

    Public MustOverride Function GetRejectionReasons() As IEnumerable(Of IRecordingError)
    ''' <summary>
    ''' This overload narrows the reasons by a ValidationFilterType. The overload above takes no
    ''' filter.
    ''' </summary>
    Public MustOverride Function GetRejectionReasons(ByVal validationFilter As TypeDefinition.ValidationFilterType) As IEnumerable(Of IRecordingError)
    Public MustOverride Function GetRejectionReason(reasonId As Integer) As IRecordingError
    Public MustOverride Function GetRejectionsForPackage(ePackageId As Integer) As IEnumerable(Of IRecordingError)
    ''' <summary>
    ''' This is Friend, so only this assembly can call it. It turns stored ePackageRejections rows
    ''' into IRecordingError items, which populateRequest adds to a package's status errors.
    ''' </summary>
    Friend MustOverride Function ConvertData(rejectionsQuery As IEnumerable(Of ePackageRejections)) As IEnumerable(Of IRecordingError)
    Public MustOverride Function SavePackageRejections(package As IRequestPackage, status As IStatus) As Boolean
    ''' <summary>
    ''' This returns an Integer for the saved reason.
    ''' </summary>
    Public MustOverride Function SaveRejectionReason(reason As IRecordingError) As Integer
    Public MustOverride Sub RemoveRejectionReason(reason As IRecordingError)
    ''' <summary>
    ''' This clears every rejection of one package. RemoveRejectionReason instead removes a single
    ''' reason definition.
    ''' </summary>
    Public MustOverride Sub RemoveRejectionsForPackage(package As IRequestPackage)

End Class
End Namespace
