''' <summary>
''' Action item shape with sort order, active flag, embedded-document type, and a validation flag
''' that may be Nothing.
''' </summary>
Public Interface IActionItem
    Property Id As Integer
    Property Title As String
    Property IsActive As Boolean
    Property Sort As Integer
    Property IsValidated As Nullable(Of Boolean)
    Property Type As TypeDefinition.EmbeddedDocumentType
End Interface
