' Supplies rejection reasons and per-package rejections from the Entity Framework context, mapping
' each row into a RecordingError, while every save and delete is passed on to
' Sql.RejectionsProvider. Each query is enumerated inside its Using block, so callers get
' materialized lists and objects rather than live queries tied to a disposed context.
Imports System.Data.Entity.Core.Objects
Imports System.Linq
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.Domain

Namespace DataAccess.Entity
    Friend Class RejectionsProvider : Inherits ARejectionsProvider

        Public Overrides Function GetRejectionReasons() As IEnumerable(Of IRecordingError)
            ' The All filter matches no Case below, so every reason comes back with no filter and
            ' no ordering applied.
            Return GetRejectionReasons(TypeDefinition.ValidationFilterType.All)
        End Function


        Public Overrides Function GetRejectionReasons(ByVal validationFilter As TypeDefinition.ValidationFilterType) As IEnumerable(Of IRecordingError)
            Dim result As New List(Of IRecordingError)

            Using context = Repository.GetContext()
                Dim query = From rej In context.eRejectionReasons
                Select rej

                ' Filters compose on the base query: Active adds only a Where, Sorted adds only an
                ' Order By on SortOrder, and SortedActive adds both. Any other value leaves the
                ' query unfiltered and unsorted.
                Select Case validationFilter
                    Case TypeDefinition.ValidationFilterType.Active
                        query = From rej In query
                                Where rej.Active = True
                                Select rej
                    Case TypeDefinition.ValidationFilterType.SortedActive
                        query = From rej In query
                                Where rej.Active = True
                                Order By rej.SortOrder
                                Select rej
                    Case TypeDefinition.ValidationFilterType.Sorted
                        query = From rej In query
                                Order By rej.SortOrder
                                Select rej
                End Select

                ' The query executes here, while the context is still open. Enumerating it after
                ' the Using block disposes the context would fail.
                For Each reason In query
                    Dim rejectTemp As New RecordingError With {
                        .RejectionReasonId = reason.eRejectionReasonID,
                        .Message = reason.Reason,
                        .IsActive = reason.Active,
                        .SortOrder = reason.SortOrder
                    }

                    result.Add(rejectTemp)
                Next
            End Using

            Return result
        End Function


        Public Overrides Function GetRejectionReason(reasonId As Integer) As IRecordingError
            ' An unknown id still yields a non-null RecordingError with default fields. Only the
            ' id and message are copied here, whereas GetRejectionReasons also fills IsActive and
            ' SortOrder.
            Dim result = New RecordingError

            Using context = Repository.GetContext()
                Dim query = From rejection In context.eRejectionReasons
                            Where rejection.eRejectionReasonID = reasonId
                            Select rejection

                Dim val As eRejectionReason = query.FirstOrDefault
                If val IsNot Nothing Then
                    result.RejectionReasonId = val.eRejectionReasonID
                    result.Message = val.Reason
                End If
            End Using

            Return result
        End Function


        Public Overrides Function GetRejectionsForPackage(ePackageId As Integer) As IEnumerable(Of IRecordingError)
            Dim result As New List(Of IRecordingError)

            Using context = Repository.GetContext
                Dim query = From packageRejection In context.ePackageRejections
                            Where packageRejection.ePackageID = ePackageId
                            Select packageRejection

                ' ConvertData enumerates the query at this point, inside the Using block, so the
                ' rows are read before the context closes.
                result.AddRange(ConvertData(query))
            End Using

            Return result
        End Function


        ''' <summary>
        ''' Keeps the row ID and maps DocumentSequence to PRIADocumentIndex, alongside the reason id
        ''' and the stored rejection text. The incoming enumerable is walked once.
        ''' </summary>
        Friend Overrides Function ConvertData(rejectionsQuery As IEnumerable(Of ePackageRejections)) As IEnumerable(Of IRecordingError)
            Dim result As New List(Of IRecordingError)

            For Each rejection In rejectionsQuery
                Dim tempReturn As New RecordingError With {
                    .Id = rejection.ID,
                    .PRIADocumentIndex = rejection.DocumentSequence,
                    .RejectionReasonId = rejection.eRejectionReasonID,
                    .Message = rejection.eRejectionText
                }

                result.Add(tempReturn)
            Next

            Return result
        End Function


        Public Overrides Function SavePackageRejections(package As IRequestPackage, status As IStatus) As Boolean
            ' The SQL provider is called only when the status carries errors. With zero errors no
            ' Return runs, so the function yields the Boolean default, False.
            If status.Errors.Count > 0 Then
                Dim rejProxy = New Sql.RejectionsProvider
                Return rejProxy.SavePackageRejections(package, status)
            Else
            End If

        End Function


        ''' <summary>
        ''' Saving is delegated to the SQL provider, and its Integer result is passed straight back
        ''' to the caller.
        ''' </summary>
        Public Overrides Function SaveRejectionReason(reason As IRecordingError) As Integer
            Dim rejProvider = New Sql.RejectionsProvider
            Return rejProvider.SaveRejectionReason(reason)
        End Function

        Public Overrides Sub RemoveRejectionReason(reason As IRecordingError)
            Dim rejProvider = New Sql.RejectionsProvider
            rejProvider.DeleteRejectionReason(reason)
        End Sub

        Public Overrides Sub RemoveRejectionsForPackage(package As IRequestPackage)
            Dim rejProvider = New Sql.RejectionsProvider
            rejProvider.DeletePackageRejections(package)
        End Sub
    End Class

End Namespace
