Namespace Domain
''' <summary>
''' One check on a queue's checklist for a document, and whether it has been validated.
''' </summary>
Public Class ActionItem
    Implements IActionItem

    Public Property Id As Integer Implements IActionItem.Id
    Public Property Title As String Implements IActionItem.Title
    Public Property IsActive As Boolean Implements IActionItem.IsActive
    Public Property Sort As Integer Implements IActionItem.Sort
    Public Property IsValidated As Boolean? Implements IActionItem.IsValidated
    Public Property Type As TypeDefinition.EmbeddedDocumentType Implements IActionItem.Type

End Class
End Namespace
