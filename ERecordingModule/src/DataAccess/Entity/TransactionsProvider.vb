' Collects the charge fees recorded against a document, turning each non-void negative charge
' transaction into a RecordingFee that holds a positive amount and the name of its fee item.
Imports System.Data.Entity.Core.Objects
Imports ERecordingModule.Domain
Namespace DataAccess.Entity
    Friend Class TransactionsProvider : Inherits ATransactionProvider

        Public Overrides Function GetAllTransactions(documentId As Integer) As IEnumerable(Of IFee)
            Dim fees As New List(Of IFee)

            Using context = Repository.GetContext()
                ' The Group Join acts as a left join: a transaction without a matching fee item is
                ' still kept, and FirstOrDefault then gives Nothing for FeeName.
                Dim queryTransaction = From Tranx In context.Transactions
                                Group Join relatedFees In context.FeeItems
                                On Tranx.FeeItemID Equals relatedFees.FeeItemID Into FeeItems = Group
                                Where Tranx.PaymentType = "charge" And
                                Tranx.Void = 0 And
                                Tranx.Amount < 0 And
                                Tranx.DocumentID = documentId
                                Select Tranx, FeeName = FeeItems.FirstOrDefault

                For Each resp In queryTransaction
                    ' An unmatched fee item gives an empty name rather than a null reference.
                    Dim feeName As String = If(resp.FeeName IsNot Nothing, resp.FeeName.Name, String.Empty)

                    Dim fee As New Domain.RecordingFee With {.Name = feeName}
                    ' Charges are stored as negative amounts, so negating them gives a positive
                    ' fee. For example, -25.00 becomes 25.00.
                    fee.Amount = (resp.Tranx.Amount * -1)
                    fees.Add(fee)

                Next
            End Using


            Return fees
        End Function



    End Class
End Namespace
