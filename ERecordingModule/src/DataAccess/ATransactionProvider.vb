Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read a document's fee transactions.
''' </summary>
Public MustInherit Class ATransactionProvider

    Public MustOverride Function GetAllTransactions(documentId As Integer) As IEnumerable(Of IFee)

End Class
End Namespace
