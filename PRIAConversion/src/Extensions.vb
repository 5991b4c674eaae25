' Extension helpers that read XML attributes into domain objects and convert attribute text to
' numbers and dates. All attribute reads go through AttributeValue, which yields Nothing for a
' missing attribute or an empty element sequence. The numeric and date converters turn Nothing,
' empty or unparsable text into 0 or Nothing, so absent data leaves default fields rather than
' raising exceptions. The two ToQueryable overloads load a whole XML document and expose its root
' element as a queryable sequence.
Imports System.Xml
Imports System.Xml.Linq
Imports ERecordingModule.Extensions
Imports ERecordingModule
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain
Imports System.Text
Imports System.IO

Friend Module Extensions

    <Runtime.CompilerServices.Extension()> _
    Public Function IsInteger(ByVal value As String) As Boolean
        ' Integer.TryParse uses the current culture and allows surrounding spaces and a sign: "42"
        ' and " -7 " give True, while "4.2" and "3000000000" (beyond Integer range) give False.
        If String.IsNullOrEmpty(value) Then Return False

        Dim number As Integer = 0

        Return Integer.TryParse(value, number)

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToLocation(ByVal element As XElement) As Domain.Location

        Const CITY As String = "_City"
        Const State As String = "_State"
        Const County As String = "_County"
        Const Country As String = "_Country"
        Const PostalCode As String = "_PostalCode"
        Const StreetAddress As String = "_StreetAddress"
        Const StreetAddress2 As String = "_StreetAddress2"

        ' Every field comes from an attribute of this same element, and _PostalCode is stored as
        ' ZipCode. Missing attributes leave fields Nothing, and a Nothing element throws when the
        ' first attribute is read.
        Return New Domain.Location() With {.City = element.AttributeValue(CITY), _
                                           .State = element.AttributeValue(State), _
                                           .County = element.AttributeValue(County), _
                                           .Country = element.AttributeValue(Country), _
                                           .ZipCode = element.AttributeValue(PostalCode), _
                                           .StreetAddress = element.AttributeValue(StreetAddress), _
                                           .StreetAddress2 = element.AttributeValue(StreetAddress2)}

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToParties(ByVal elements As IEnumerable(Of XElement), ByVal type As TypeDefinition.PartyType) As List(Of IDocumentParty)
        Dim UNPARSED_NAME As String = "_UnparsedName"
        Dim ID As String = "_ID"
        Dim FIRSTNAME As String = "_FirstName"
        Dim LASTNAME As String = "_LastName"
        Dim MIDDLENAME As String = "_MiddleName"

        Dim list As List(Of IDocumentParty) = New List(Of IDocumentParty)

        ' The query is deferred and runs once in the loop below. An _ID that is missing or not an
        ' integer becomes 0, and each Location is read from the same element's address attributes.
        Dim parties As IEnumerable(Of DocumentParty) = From party In elements
                                     Select New DocumentParty With {.UnparsedName = party.AttributeValue(UNPARSED_NAME),
                                                                    .Id = ToInteger(party.AttributeValue(ID)),
                                                                    .FirstName = party.AttributeValue(FIRSTNAME),
                                                                    .LastName = party.AttributeValue(LASTNAME),
                                                                    .MiddleName = party.AttributeValue(MIDDLENAME),
                                                                    .Location = party.ConvertToLocation()}

        ' Type is not set in the query, so it is assigned here; two input elements give two
        ' parties in document order, both carrying the given type.
        For Each thisParty As DocumentParty In parties
            thisParty.Type = type

            list.Add(thisParty)
        Next

        Return list

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToParty(ByVal elements As IEnumerable(Of XElement), ByVal type As TypeDefinition.PartyType) As IParty

        Dim list As List(Of IDocumentParty)

        list = elements.ConvertToParties(type)

        ' All elements are converted first and only the first party is returned; an empty input
        ' gives Nothing.
        If list.Count > 0 Then
            Return list(0)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns a Legal object that contains the Property legal description.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Legal object or a new Legal instance.</returns>
    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToLegal(ByVal value As XElement) As ILegal
        Const ID As String = "_ID"

        Const PLATTED_LAND As String = "PLATTED_LAND"
        Const PropertyLotIdentifier As String = "PropertyLotIdentifier"
        Const PropertyBlockIdentifier As String = "PropertyBlockIdentifier"
        Const PropertySubdivisionIdentifier As String = "PropertySubdivisionIdentifier"

        Const UNPLATTED_LAND As String = "UNPLATTED_LAND"
        Const PropertyRangeIdentifier As String = "PropertyRangeIdentifier"
        Const PropertySectionIdentifier As String = "PropertySectionIdentifier"
        Const PropertyTownshipIdentifier As String = "PropertyTownshipIdentifier"
        Const QuarterSectionIdentifier As String = "QuarterSectionIdentifier"

        ' Lot, Block and SubDivisionId come from the first PLATTED_LAND child, and the other
        ' fields from the first UNPLATTED_LAND child. A missing child leaves its strings Nothing
        ' and SubDivisionId 0. The QuarterSectionIdentifier attribute is stored as
        ' LegalDescription.
        If Not value Is Nothing Then
            Return New Domain.Legal() With {.Id = value.AttributeValue(ID).ToInteger(),
                                            .Lot = value.Elements(PLATTED_LAND).AttributeValue(PropertyLotIdentifier),
                                            .Block = value.Elements(PLATTED_LAND).AttributeValue(PropertyBlockIdentifier),
                                            .SubDivisionId = value.Elements(PLATTED_LAND).AttributeValue(PropertySubdivisionIdentifier).ToInteger(),
                                            .Range = value.Elements(UNPLATTED_LAND).AttributeValue(PropertyRangeIdentifier),
                                            .Section = value.Elements(UNPLATTED_LAND).AttributeValue(PropertySectionIdentifier),
                                            .Township = value.Elements(UNPLATTED_LAND).AttributeValue(PropertyTownshipIdentifier),
                                            .LegalDescription = value.Elements(UNPLATTED_LAND).AttributeValue(QuarterSectionIdentifier)}

        End If

        ' A Nothing element yields an empty Legal; this method never returns Nothing.
        Return New Domain.Legal()

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToRecordingFee(ByVal value As IEnumerable(Of XElement)) As List(Of ERecordingModule.IFee)

        Const RECORDING_FEE = "_RECORDING_FEE"
        Const Amount As String = "RecordingEndorsementFeeAmount"
        Const Description As String = "RecordingEndorsementFeeDescription"

        Dim fees As List(Of IFee) = New List(Of IFee)

        ' Reads the _RECORDING_FEE children of each given element, not the elements themselves. An
        ' amount of "12.50" becomes 12.5, and a missing or unparsable amount becomes 0.
        Dim feeList As IEnumerable(Of Domain.RecordingFee) = From fee In value.Elements(RECORDING_FEE)
                                 Select New Domain.RecordingFee() With {.Amount = fee.AttributeValue(Amount).ToDecimal(),
                                                                        .Name = fee.AttributeValue(Description)}

        For Each fee In feeList
            fees.Add(fee)
        Next

        Return fees

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToRelated(ByVal xmlElement As IEnumerable(Of XElement)) As List(Of ERecordingModule.IRelatedDocument)

        Const BOOK As String = "_BookNumber"
        Const PAGE As String = "_PageNumber"
        Const NUMBER As String = "_Number"

        Dim listOfDocs As List(Of IRelatedDocument) = New List(Of IRelatedDocument)

        ' Unlike ConvertToRecordingFee, this reads the given elements directly, one
        ' RelatedDocument per element, with book, page and number kept as strings.
        Dim relatedDocs As IEnumerable(Of Domain.RelatedDocument) = From doc In xmlElement
                                           Select New Domain.RelatedDocument() With {.RelatedBook = doc.AttributeValue(BOOK),
                                                                                     .RelatedDocNumber = doc.AttributeValue(NUMBER),
                                                                                     .RelatedPage = doc.AttributeValue(PAGE)}

        For Each thisDoc In relatedDocs
            listOfDocs.Add(thisDoc)
        Next

        Return listOfDocs

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ConvertToDate(ByVal value As String) As Date?
        Dim temp As Date

        If String.IsNullOrEmpty(value) Then
            Return Nothing
        End If

        ' Parsing uses the current culture, so the same text can give different dates under
        ' different culture settings. Empty or unparsable text gives Nothing rather than a default
        ' date.
        If Date.TryParse(value, temp) Then
            Return temp
        End If

        Return Nothing

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToDecimal(ByVal value As String) As Decimal
        ' Zero is returned for missing or unparsable text as well as for "0", so callers cannot
        ' tell these apart; ToNullableDecimal keeps that difference.
        If String.IsNullOrEmpty(value) Then Return 0

        Dim money As Decimal

        If Decimal.TryParse(value, money) Then Return money

        Return 0
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToNullableDecimal(ByVal value As String) As Decimal?
        If String.IsNullOrEmpty(value) Then Return Nothing

        Dim money As Decimal = 0

        If Decimal.TryParse(value, money) Then Return money

        Return Nothing
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToInteger(ByVal value As String) As Integer
        If String.IsNullOrEmpty(value) Then Return 0

        Dim number As Integer

        ' Out-of-range text such as "3000000000" fails TryParse and gives 0, like any other bad
        ' input.
        If Integer.TryParse(value, number) Then Return number

        Return 0
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToQueryable(ByVal xmlString As String) As IQueryable(Of XElement)
        Dim stream As MemoryStream
        Dim reader As XmlReader
        Dim xmlDoc As XDocument
        Dim results As IQueryable(Of XElement)

        ' Empty input is replaced by a placeholder document, so the result holds one DUMMY_XML
        ' element instead of the load failing on empty text.
        If String.IsNullOrEmpty(xmlString) Then
            xmlString = "<DUMMY_XML>This xml is from the Exstensions object because there was no initial XML</DUMMY_XML>"
        End If

        Try

            ' The string is encoded as UTF-8 bytes and read back through an XmlReader. Malformed
            ' XML therefore raises an XmlException, which the Catch rethrows unchanged.
            stream = New MemoryStream(Encoding.UTF8.GetBytes(xmlString))

            reader = System.Xml.XmlReader.Create(stream)

            xmlDoc = System.Xml.Linq.XDocument.Load(reader)

            ' XDocument.Elements holds only the root element, so the sequence has exactly one
            ' item. AsQueryable wraps that in-memory sequence and does not send the query to any
            ' outside provider.
            results = (From xml In xmlDoc.Elements.AsQueryable()
                     Select xml)

            Return results

        Catch
            Throw
        End Try

    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ToQueryable(ByVal xmlByteArray() As Byte) As IQueryable(Of XElement)
        Dim stream As MemoryStream
        Dim reader As XmlReader
        Dim xmlDoc As XDocument
        Dim results As IQueryable(Of XElement)

        Try

            ' There is no empty-input guard here: Nothing fails in the MemoryStream constructor,
            ' and an empty array fails when the document loads. The reader works out the encoding
            ' from the bytes themselves.
            stream = New MemoryStream(xmlByteArray)

            reader = System.Xml.XmlReader.Create(stream)

            xmlDoc = System.Xml.Linq.XDocument.Load(reader)

            results = (From xml In xmlDoc.Elements.AsQueryable()
                     Select xml)

            Return results

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The value of the named attribute, or Nothing when the element has none.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> _
    Public Function AttributeValue(ByVal element As XElement, ByVal name As XName) As String
        ' A Nothing element throws here, so callers must pass an existing element.
        Dim attribute = element.Attribute(name)
        Return If(attribute Is Nothing, Nothing, attribute.Value)
    End Function

    ''' <summary>
    ''' The value of the named attribute of the first element, or Nothing when there is none.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> _
    Public Function AttributeValue(ByVal elements As IEnumerable(Of XElement), ByVal name As XName) As String
        ' Only the first element counts: for two PLATTED_LAND children, the second one's
        ' attributes are never read.
        Dim first = elements.FirstOrDefault()
        Return If(first Is Nothing, Nothing, first.AttributeValue(name))
    End Function

End Module
