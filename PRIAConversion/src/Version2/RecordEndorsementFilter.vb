' Maps recording-endorsement elements to RecordingEndorsement objects and attaches the first one
' to the document given at construction. The volume page comes from the _NumberIdentifier
' attribute of the nested _VOLUME_PAGE element.
Imports ERecordingModule
Imports ERecordingModule.Domain

Namespace Version2
    Public Class RecordEndorsementFilter
        Inherits AProcessor

        Private _document As IERecordDocument


        Public Overrides Sub Process()
            Dim recordEndorsements As IQueryable(Of RecordingEndorsement)
            Dim recordEndorsement As RecordingEndorsement

            recordEndorsements = From xml In _xmlElement
                            Select New RecordingEndorsement With {.InstrumentNumber = xml.@_InstrumentNumberIdentifier, _
                                                             .Pages = xml.@_PagesCount.ToInteger, _
                                                             .Volume = xml.@_Volume, _
                                                             .VolumePage = xml.<_VOLUME_PAGE>.@_NumberIdentifier}
            ' Count runs the query once and FirstOrDefault runs it again; with no elements nothing
            ' is set and no error is raised, unlike the null-document case.
            If recordEndorsements.Count > 0 Then
                recordEndorsement = recordEndorsements.FirstOrDefault
                ' A null document is only detected here, after endorsements are found, since the
                ' constructor stores it without checking.
                If Not _document Is Nothing Then
                    _document.RecordingEndorsement = recordEndorsement
                Else
                    HandleError(New Exception("The Document object is null."))
                End If
            End If
        End Sub

        Public Sub New(ByVal document As IERecordDocument, ByVal requestPackage As IRequestPackage)
            MyBase.New(requestPackage)

            _document = document

        End Sub

    End Class
End Namespace
