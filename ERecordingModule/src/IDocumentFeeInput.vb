''' <summary>
''' Named fee input whose value is text with a value-type label; validatable and disposable.
''' </summary>
Public Interface IDocumentFeeInput
    Inherits IEntityBase, IDisposable
    Property Name As String
    Property Value As String
    Property ValueType As String
End Interface
