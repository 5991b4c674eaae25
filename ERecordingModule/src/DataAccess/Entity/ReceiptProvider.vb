Imports ERecordingModule.Domain

Namespace DataAccess.Entity
    ''' <summary>
    ''' Implements AReceiptProvider without storing or returning any receipt data.
    ''' </summary>
    Friend Class ReceiptProvider : Inherits AReceiptProvider

        Public Overrides Function GetPackageReceipt(ePackageId As Integer) As Object
            ' Any package id yields Nothing, so callers must handle a missing receipt.
            Return Nothing
        End Function

        ''' <summary>
        ''' The package is ignored and no id is kept.
        ''' </summary>
        Public Overrides Sub RecordPackageId(package As IRequestPackage)

        End Sub


    End Class
End Namespace
