' Persists embedded document images to ePackageImages. The document's Id decides between an UPDATE
' of an existing row and an INSERT of a new one. Both statements take their values from
' GetImageParameters, which builds the same full parameter set for either path, so a column added
' to one statement needs its parameter added there as well.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports ERecordingModule.Domain

Namespace DataAccess.Sql
Public Class ImageSqlProvider
    Inherits ADataHelper

    Public Sub SaveImage(embeddedDocument As IEmbeddedDocument)

        ' An Id above zero marks a row that is already stored. Zero or a negative Id sends the
        ' document down the insert path as a new row.
        If embeddedDocument.Id > 0 Then
            Update("UPDATE ePackageImages SET  ePackageID = @ePackageID, DocumentSequence = @DocumentSequence, ImageType = @ImageType, Image = @Image, packageAnnotationsLoaded = @PackageAnnotationsLoaded, UserAddedPages = @UserAddedPages WHERE ID = @ID",
                   GetImageParameters(embeddedDocument))
        Else
            Insert(Of Integer)("INSERT INTO ePackageImages (ePackageID, DocumentSequence, ImageType, Image, packageAnnotationsLoaded, UserAddedPages) VALUES (@ePackageID,@DocumentSequence,@ImageType,@Image,@PackageAnnotationsLoaded,@UserAddedPages)",
                                           GetImageParameters(embeddedDocument))
        End If
    End Sub

    Private Function GetImageParameters(embeddedDocument As IEmbeddedDocument) As List(Of IDbDataParameter)

        Dim params As New List(Of IDbDataParameter)

        params.Add(New Parameter("@ID", DbType.Int32, embeddedDocument.Id))
        params.Add(New Parameter("@ePackageID", System.Data.DbType.Int32, embeddedDocument.ePackageId))
        params.Add(New Parameter("@DocumentSequence", System.Data.DbType.Int32, embeddedDocument.DocumentSequence))
        params.Add(New Parameter("@ImageType", DbType.Int32, embeddedDocument.DocumentType))
        ' A missing image is sent as SqlBinary.Null, so the column gets SQL NULL instead of an
        ' empty byte array.
        params.Add(New Parameter("@Image", DbType.Binary, If(embeddedDocument.Image Is Nothing, System.Data.SqlTypes.SqlBinary.Null, New System.Data.SqlTypes.SqlBinary(embeddedDocument.Image))))
        params.Add(New Parameter("@PackageAnnotationsLoaded", DbType.Boolean, embeddedDocument.PackageAnnotationsLoaded))
        ' Null, empty or whitespace-only text is stored as an empty string, so this column never
        ' receives NULL from here; for example, "  " is saved as "".
        params.Add(New Parameter("@UserAddedPages", System.Data.DbType.String, If(String.IsNullOrWhiteSpace(embeddedDocument.UserAddedPages), String.Empty, embeddedDocument.UserAddedPages)))

        Return params
    End Function

End Class
End Namespace
