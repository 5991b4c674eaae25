' Supplies one fixed endorsement for tests whatever document id is passed. Creating endorsements
' for a package does nothing.
Imports ERecordingModule.Domain

Namespace DataAccess.Test
    Class EndorsementTestProvider
        Inherits AEndorsementProvider

        Public Overloads Function GetDocumentEndorsement(documentId As Integer) As IRecordingEndorsement

            Dim endorsement As IRecordingEndorsement = New RecordingEndorsement
            endorsement.InstrumentNumber = "2890_RTY"
            endorsement.Pages = 5
            ' TotalAmount is a fixed value and is not computed from the five fees listed below.
            endorsement.TotalAmount = 21.35D

            ' The fees keep insertion order, rising from 2.50 to 6.75.
            Dim fees As New List(Of IFee)
            fees.Add(New RecordingFee With {.Amount = 2.5D, .Name = "Notary fees"})
            fees.Add(New RecordingFee With {.Amount = 3.75D, .Name = "UCC Fee"})
            fees.Add(New RecordingFee With {.Amount = 4.75D, .Name = "Doc Fee"})
            fees.Add(New RecordingFee With {.Amount = 5.75D, .Name = "Documentary Fee"})
            fees.Add(New RecordingFee With {.Amount = 6.75D, .Name = "Recording Fee"})

            endorsement.RecordingFees = fees

            endorsement.Volume = "1.4B"
            endorsement.VolumePage = "2"
            endorsement.CreatedByName = "County Recorder"
            ' Round-tripping through the short date string keeps today's date and sets the time to
            ' midnight.
            endorsement.DateTimeRecorded = CDate(DateTime.Now.ToShortDateString())

            Return endorsement

        End Function

        Public Overrides Sub CreateEndorsementsForPackage(package As IRequestPackage, docuProDocuments As System.Collections.Generic.List(Of IDocument))

        End Sub
    End Class
End Namespace
