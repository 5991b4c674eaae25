Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read the validation action items of a queue or document.
''' </summary>
Public MustInherit Class AValidationActionProvider

    Public MustOverride Function GetAllItemsByQueue(queueId As Integer, hasHelperImages As Boolean) As List(Of IActionItem)
    Public MustOverride Function GetDefaultItemsForDocument() As IEnumerable(Of IActionItem)
    Public MustOverride Function GetItemsForDocumentWithHelper() As IEnumerable(Of IActionItem)

End Class
End Namespace
