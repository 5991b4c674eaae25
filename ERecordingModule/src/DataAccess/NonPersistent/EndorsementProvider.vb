' Builds a recording endorsement for each document in a request package from the DocuPro document
' with the same sequence number, then attaches it to that package document. Nothing is saved here;
' only the package's document objects are changed in place. The copied values are instrument and
' receipt numbers, page count, amounts, book and page, creator and recording time.
Imports ERecordingModule.Domain

Namespace DataAccess.NonPersistent
    Friend Class EndorsementProvider
        Inherits AEndorsementProvider

        Public Overrides Sub CreateEndorsementsForPackage(package As IRequestPackage, docuProDocuments As List(Of IDocument))

            For Each document In package.Package.Documents

                ' Find returns the first DocuPro document with this sequence, so any later
                ' duplicates are ignored.
                Dim matchingDocument = docuProDocuments.Find(Function(d) d.DocumentSequence = document.Sequence)

                If matchingDocument Is Nothing Then
                    ' Throwing stops the loop, but documents handled earlier in the loop keep the
                    ' endorsements already assigned to them.
                    Throw New ApplicationException("The relationship between DocuPro and Erecording Documents is broken through the DocumentSequence value.")
                End If

                Dim endorsement As IRecordingEndorsement = New Domain.RecordingEndorsement
                endorsement.InstrumentNumber = matchingDocument.Number

                endorsement.ReceiptNumber = matchingDocument.ReceiptNumber

                ' A null page count becomes 0.
                endorsement.Pages = If(matchingDocument.Pages.HasValue, matchingDocument.Pages.Value, 0)

                endorsement.TotalAmount = matchingDocument.TotalAmount

                endorsement.RecordingFees = matchingDocument.TransactionFees

                ' Without an Instrument, both Volume and VolumePage are set to empty strings.
                endorsement.Volume = If(matchingDocument.Instrument IsNot Nothing, matchingDocument.Instrument.Book, String.Empty)
                endorsement.VolumePage = If(matchingDocument.Instrument IsNot Nothing, matchingDocument.Instrument.Page, String.Empty)

                endorsement.CreatedByName = matchingDocument.CreatedByName

                endorsement.DateTimeRecorded = matchingDocument.RecordedDate

                document.RecordingEndorsement = endorsement
            Next
        End Sub

    End Class
End Namespace
