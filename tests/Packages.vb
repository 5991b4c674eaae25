Imports System.Drawing
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

''' <summary>
''' Site data and submitted packages that the eRecording tests make for themselves.
''' </summary>
Public Module Packages

    ''' <summary>A name no other test uses: the prefix and eight hex digits.</summary>
    Public Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A vendor added through the program's own vendor store; returns its id.</summary>
    Public Function AddVendor(code As String, username As String, password As String) As Integer
        Return Repository.Vendors.AddVendor(New Vendor With {.Name = "Vendor " & code, .Code = code, .CustomerId = 7,
                                                             .PaymentType = "ACH", .Username = username, .Password = password})
    End Function

    Public Sub AddInstrument(code As String, name As String, Optional eRecord As Boolean = True, Optional active As Boolean = True)
        Database.Execute("INSERT INTO Instruments (Code, Name, eRecord, Active) VALUES (@p0, @p1, @p2, @p3)", code, name, eRecord, active)
    End Sub

    ''' <summary>A one-page TIFF, base64 encoded as a PRIA package carries it.</summary>
    Public Function EncodedPage() As String
        Using page As New Bitmap(8, 8), stream As New IO.MemoryStream()
            page.Save(stream, Imaging.ImageFormat.Tiff)
            Return Convert.ToBase64String(stream.ToArray())
        End Using
    End Function

    ''' <summary>A received package of one document of the given instrument, as the request filters make it.</summary>
    Public Function NewPackage(number As String, vendorId As Integer, vendorCode As String, instrumentCode As String) As ERequestPackage
        Dim document As New ERecordDocument With {.Sequence = 1, .InstrumentCode = instrumentCode, .Code = instrumentCode,
                                                   .Taxes = New DocumentTaxes With {.DeedTax = 12.5D}}
        document.EmbeddedFile = New EmbeddedFile()
        document.EmbeddedFile.DocumentImages.Add(New EmbeddedDocument With {.DocumentType = EmbeddedDocumentType.Primary, .EncodedFile = EncodedPage(),
                                                                             .InstrumentCode = instrumentCode})
        Dim request As New ERequestPackage(Date.Now) With {
            .PackageNumber = number,
            .SubmittingParty = New SubmittingParty With {.Id = vendorId, .Code = vendorCode, .UnparsedName = "Vendor " & vendorCode},
            .RequestingParty = New RequestingParty With {.UnparsedName = "Title Co", .ContactName = "Desk"},
            .ReceivingParty = New ReceivingParty With {.UnparsedName = "County"},
            .Status = New Status With {.Description = StatusType.Received},
            .OriginalXmlRequest = "<REQUEST_GROUP />",
            .Package = New Package With {.Number = number}}
        request.Package.Documents.Add(document)
        Return request
    End Function

End Module

''' <summary>
''' PRIA requests as a submitter sends them.
''' </summary>
Public Module PriaRequests

    ''' <summary>A request of one deed with one recordable page; leave out a part by passing Nothing.</summary>
    Public Function Request(number As String, vendorCode As String, Optional instrumentCode As String = "DEED",
                            Optional withDocument As Boolean = True, Optional withFile As Boolean = True) As String
        Dim file = If(withFile, <EMBEDDED_FILE ID="F1" EmbeddedFileName="deed.tif" EmbeddedFileType="TIFF" FileEncodingType="Base64">
                                    <DOCUMENT _Code=<%= instrumentCode %> RecordableDocumentType="Deed" _DocumentNonRecordableIndicator="N"><%= Packages.EncodedPage() %></DOCUMENT>
                                    <DOCUMENT _Code=<%= instrumentCode %> RecordableDocumentType="Cover" _DocumentNonRecordableIndicator="Y"><%= Packages.EncodedPage() %></DOCUMENT>
                                </EMBEDDED_FILE>, Nothing)
        Dim document = If(withDocument, <PRIA_DOCUMENT _Code=<%= instrumentCode %> RecordableDocumentSequenceIdentifier="1">
                                            <CONSIDERATION _Amount="150000"/>
                                            <GRANTOR _UnparsedName="John Doe" _City="Springfield"/>
                                            <GRANTEE _UnparsedName="Jane Roe"/>
                                            <PROPERTY><_LEGAL_DESCRIPTION _ID="3"><PLATTED_LAND PropertyLotIdentifier="12" PropertyBlockIdentifier="4"/></_LEGAL_DESCRIPTION></PROPERTY>
                                            <%= file %>
                                        </PRIA_DOCUMENT>, Nothing)
        Return <REQUEST_GROUP PRIAVersionIdentifier="2.4.1">
                   <REQUESTING_PARTY _Name="Title Company" _StreetAddress="1 Main St" _City="Springfield" _State="IL" _PostalCode="62701"/>
                   <RECEIVING_PARTY _Identifier="1" _Name="County Recorder"/>
                   <SUBMITTING_PARTY _Name="Submitter" _Identifier=<%= vendorCode %>/>
                   <REQUEST RequestDateTime="2026-12-01T10:00:00">
                       <PRIA_REQUEST _Type="RecordDocuments">
                           <PACKAGE _Identifier=<%= number %>>
                               <%= document %>
                               <PAYMENT _Amount="25.00" _MethodType="ACH" _ReferenceIdentifier="9"/>
                           </PACKAGE>
                       </PRIA_REQUEST>
                   </REQUEST>
               </REQUEST_GROUP>.ToString()
    End Function

    ''' <summary>A request read by the filters and saved, as a new submission is; returns the saved request.</summary>
    Public Function Submit(number As String, vendorCode As String, instrumentCode As String) As IRequestPackage
        Dim submitted = Read(Request(number, vendorCode, instrumentCode))
        Repository.Packages.SaveNewlySubmittedPackage(submitted)
        Return submitted
    End Function

    ''' <summary>A request of a new vendor (its code is given back) and a new deed type, submitted as <see cref="Submit"/> does.</summary>
    Public Function Submitted(ByRef code As String) As IRequestPackage
        code = Unique("V")
        Packages.AddVendor(code, code & "-user", "pw")
        Dim instrument = Unique("D")
        Packages.AddInstrument(instrument, "Deed")
        Return Submit(Unique("PKG"), code, instrument)
    End Function

    ''' <summary>A request read by the filters, as a new submission is.</summary>
    Public Function Read(xml As String) As IRequestPackage
        Dim request As IRequestPackage = New ERequestPackage(Date.Now) With {.Status = New Status With {.Description = StatusType.Received}, .OriginalXmlRequest = xml}
        Call New PRIA_Conversion.Version2.RequestGroupFilter(request, Utilities.Extensions.XMLExtensions.ToQueryable(xml)).Process()
        Return request
    End Function

End Module
