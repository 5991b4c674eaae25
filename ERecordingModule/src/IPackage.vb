''' <summary>
''' Validatable, disposable package of documents with payment and comments; Receipt is typed Object,
''' so callers must cast it.
''' </summary>
Public Interface IPackage
    Inherits IEntityBase, IDisposable
    Property Number As String
    Property Comments As String
    Property Payment As IPayment
    Property Documents As List(Of IERecordDocument)
    Property Receipt As Object
    Property MaxPayment() As Nullable(Of Decimal)
    Property PriorPackageNumber As String
End Interface
