' Links a document to a package by inserting an ePackageDocuments row holding the package id, the
' document id and the document's sequence number.
Namespace DataAccess.Sql
    Friend Class DocumentsSqlProvider
        Inherits ADataHelper

        Friend Sub CreatePackageDocumentRelationship(ePackageId As Integer, document As IERecordDocument)

            Dim query As New List(Of IDbDataParameter)
            With query
                .Add(New Parameter("@ePackageID", DbType.Int32, ePackageId))
                .Add(New Parameter("@DocID", DbType.Int32, document.Id))
                .Add(New Parameter("@DocumentSequence", DbType.Int32, document.Sequence))
            End With

            ' Every call adds a new row, and nothing here stops the same package and document from
            ' being linked more than once.
            Insert(Of Integer)("INSERT INTO ePackageDocuments (DocID, DocumentSequence, ePackageID) VALUES (@DocID,@DocumentSequence,@ePackageID)", query)
        End Sub

    End Class
End Namespace
