' Builds one ERecordDocument for each document element of the request XML and adds it to the
' request package. A query first projects each element's code, consideration, sequence identifier
' and child element groups. The loop then checks the instrument code against the repository and
' requires each sequence identifier to be unique. It converts parties, the legal description and
' related documents, and hands endorsements and embedded files to sub-processors that write into
' the same document and package. Problems are reported through HandleError.
Imports ERecordingModule
Imports System.Xml.Linq
Namespace Version2
    Public Class DocumentFilter
        Inherits AProcessor

        Public Overrides Sub Process()
            ' Count and the For Each below each evaluate this query over _xmlElement.
            Dim document = (From docs In _xmlElement
                                     Select New With {.Document = New ERecordingModule.Domain.ERecordDocument() With {.InstrumentCode = docs.@<_Code>, .Consideration = docs.<CONSIDERATION>.@<_Amount>.ToNullableDecimal},
                                                      .Sequence = docs.@<RecordableDocumentSequenceIdentifier>, _
                                                      .ReturnTo = docs.<PARTIES>.<RETURN_TO_PARTY>, _
                                                      .Grantees = docs.<GRANTEE>, _
                                                      .Grantors = docs.<GRANTOR>, _
                                                      .Legals = docs.<PROPERTY>.<_LEGAL_DESCRIPTION>, _
                                                      .RelatedDocs = docs.<RECORDABLE_DOCUMENT>.<_ASSOCIATED_DOCUMENT>, _
                                                      .RecordingEndorsement = docs.<RECORDING_ENDORSEMENT>, _
                                                      .EmbeddedFiles = docs.<EMBEDDED_FILE>})
            If document.Count > 0 Then
                ' Holds only sequence values already accepted in this package. A repeated value is
                ' reported, and the first document keeps it.
                Dim usedSequences As New List(Of Integer)
                For Each itm In document
                    Dim instrumentType As ERecordingModule.IInstrumentType
                    If Not String.IsNullOrEmpty(itm.Document.InstrumentCode) Then
                        instrumentType = Repository.Instruments.FindInstrumentTypeByCode(itm.Document.InstrumentCode)
                        ' The sequence is set before reporting so the error carries the document's
                        ' sequence number.
                        If instrumentType Is Nothing Then
                            itm.Document.Sequence = If(Not String.IsNullOrEmpty(itm.Sequence), itm.Sequence.ToInteger, "0")
                            HandleError(New Exception(String.Format("The Instrument type {0} does not exist.", itm.Document.InstrumentCode)), itm.Document.Sequence)
                        End If
                        Dim eRDoc As ERecordingModule.IERecordDocument = itm.Document
                        If itm.Sequence Is Nothing Then
                            HandleError(New Exception("This packages document must have a RecordableDocumentSequenceIdentifier."))
                        Else
                            ' For sequences 1, 2, 1, the third document hits this branch because 1
                            ' is already in usedSequences.
                            If isCurrentSequenceUsed(itm.Sequence, usedSequences) Then
                                HandleError(New Exception("The RecordableDocumentSequenceIdentifier value must be unique for each document."))
                            Else
                                eRDoc.Sequence = itm.Sequence
                                usedSequences.Add(CInt(itm.Sequence))
                            End If
                        End If
                        eRDoc.Grantors = itm.Grantors.ConvertToParties(ERecordingModule.TypeDefinition.PartyType.Grantor)
                        eRDoc.Grantees = itm.Grantees.ConvertToParties(ERecordingModule.TypeDefinition.PartyType.Grantee)
                        ' Only the first legal description is converted, and any others are
                        ' ignored.
                        eRDoc.Legals = itm.Legals.FirstOrDefault.ConvertToLegal
                        eRDoc.ReturnTo = itm.ReturnTo.ConvertToParty(ERecordingModule.TypeDefinition.PartyType.ReturnTo)
                        eRDoc.RelatedDocuments = itm.RelatedDocs.ConvertToRelated

                        ' The sub-processors run before the document is added, so the endorsement
                        ' and embedded-file data are already attached at that point.
                        Dim endorsed As AProcessor = New RecordEndorsementFilter(eRDoc, _requestPackage)
                        endorsed.Process(itm.RecordingEndorsement.AsQueryable)

                        Dim embeddedImage As AProcessor = New EmbeddedFileFilter(eRDoc, _requestPackage)
                        embeddedImage.Process(itm.EmbeddedFiles.AsQueryable)

                        _requestPackage.Package.Documents.Add(eRDoc)
                    Else
                        ' A document without an instrument code is never added to the package.
                        HandleError(New Exception("This packages document must have a intsrument/document type."))
                    End If
                Next
            Else
                HandleError(New Exception("This package must have a Document."))
            End If
        End Sub
        Private Function isCurrentSequenceUsed(currentsequence As Integer, usedSequences As List(Of Integer)) As Boolean
            ' Linear search of the list, where an index of -1 means the value has not been used
            ' yet.
            Dim i = usedSequences.FindIndex(Function(used) used = currentsequence)
            Return i > -1
        End Function
        ''' <summary>
        ''' Stores the document elements that Process later queries.
        ''' </summary>
        Public Sub New(ByVal package As IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
            MyBase.New(package)
            _xmlElement = xmlElement
        End Sub

    End Class
End Namespace
