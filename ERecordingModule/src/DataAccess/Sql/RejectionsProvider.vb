' Stores rejection data in two places: per-package rejection rows in ePackageRejections and
' reusable reason texts in eRejectionReasons. SavePackageRejections replaces a package's
' rejections wholesale, deleting the existing rows and then inserting one row per error, with
' getPackageRejectionParameters mapping each error to its columns. SaveRejectionReason uses the
' reason id to choose between update and insert, and DeleteRejectionReason uses it to skip reasons
' that were never saved.
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient

Namespace DataAccess.Sql
Friend Class RejectionsProvider
    Inherits ADataHelper


    Public Function SavePackageRejections(package As IRequestPackage, status As IStatus) As Boolean
        Dim n As Integer = -1
        Dim failure As Exception = Nothing
        ' A missing status or error list returns False before anything is deleted, so existing
        ' rejections stay.
        If status Is Nothing Then Exit Function
        If status.Errors Is Nothing Then Exit Function
        ' Deleting first makes a resave replace the package's rejections instead of adding
        ' duplicates.
        Call DeletePackageRejections(package)
        For Each i As IRecordingError In status.Errors
            Dim qs As String = "INSERT INTO ePackageRejections (ePackageID, DocumentSequence, eRejectionReasonID, eRejectionText) VALUES (@ePackageID, @DocumentSequence, @eRejectionReasonID, @eRejectionText) SELECT SCOPE_IDENTITY()"

            Try 'Trap any irregularities e.g. a null value or other DB error so that the other rejections are still saved; the first one is thrown below
                n = CInt(Insert(Of Integer)(qs, getPackageRejectionParameters(package, i)))
            Catch ex As Exception
                n = -1
                ' Only the first exception is kept, as the inner exception of the one thrown after
                ' the loop. Later failures are still caught but not reported.
                If failure Is Nothing Then failure = ex
            End Try
        Next
        If failure IsNot Nothing Then Throw New ApplicationException("A package rejection could not be saved.", failure)
        ' Every insert succeeded here: True when the last returned an identity above zero. An
        ' empty error list returns False after deleting.
        SavePackageRejections = n > 0
    End Function


    Public Sub DeletePackageRejections(package As IRequestPackage)
        Dim strQuery As String = "DELETE FROM ePackageRejections WHERE ePackageID = @ePackageID"

        Dim params As New List(Of IDbDataParameter)
        params.Add(New Parameter("@ePackageID", package.ePackageId))
        Delete(strQuery, params)
    End Sub

    Public Function SaveRejectionReason(reason As IRecordingError) As Integer
        ' An id above zero updates the existing reason text and returns that same id. Otherwise a
        ' new reason is inserted and its identity is returned.
        If reason.RejectionReasonId > 0 Then
            Dim qs As String = "UPDATE eRejectionReasons SET Reason = @Reason WHERE eRejectionReasonID = @eRejectionReasonID"
            Dim params As New List(Of IDbDataParameter)
            params.Add(New Parameter("@eRejectionReasonID", reason.RejectionReasonId))
            params.Add(New Parameter("@Reason", reason.Message))
            Update(qs, params)
            Return reason.RejectionReasonId
        Else
            Dim qs As String = "INSERT INTO eRejectionReasons (Reason) VALUES (@Reason) SELECT SCOPE_IDENTITY()"
            Dim params As New List(Of IDbDataParameter)
            params.Add(New Parameter("@Reason", reason.Message))
            Return Insert(Of Integer)(qs, params)
        End If
    End Function

    Public Sub DeleteRejectionReason(reason As IRecordingError)
        ' Reasons whose id is zero or below are ignored.
        If reason.RejectionReasonId > 0 Then
            Dim qs As String = "DELETE FROM eRejectionReasons WHERE eRejectionReasonID = @eRejectionReasonID"
            Dim params As New List(Of IDbDataParameter)
            params.Add(New Parameter("@eRejectionReasonID", reason.RejectionReasonId))
            Delete(qs, params)
        End If
    End Sub

    Private Function getPackageRejectionParameters(package As IRequestPackage, rejection As IRecordingError)
        Dim params As New List(Of IDbDataParameter)

        params.Add(New Parameter("@ID", DbType.Int32, rejection.Id))
        params.Add(New Parameter("@ePackageID", DbType.Int32, package.ePackageId))
        params.Add(New Parameter("@eRejectionReasonID", DbType.Int32, rejection.RejectionReasonId))
        params.Add(New Parameter("@eRejectionText", DbType.String, rejection.Message))
        ' A rejection without a document index is stored with a NULL DocumentSequence.
        params.Add(New Parameter("@DocumentSequence", DbType.Int32, If(rejection.PRIADocumentIndex.HasValue, New System.Data.SqlTypes.SqlInt32(rejection.PRIADocumentIndex.Value), System.Data.SqlTypes.SqlInt32.Null)))
        Return params
    End Function

End Class
End Namespace
