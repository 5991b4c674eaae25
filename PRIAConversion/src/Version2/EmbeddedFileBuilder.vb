' Builds an EMBEDDED_FILE element for one embedded file, with its ID, file type, file name,
' encoding type and description as attributes. Inside it is one DOCUMENT element for each entry in
' the file's DocumentImages, in list order. Each DOCUMENT carries that image's instrument code and
' name, plus a Y/N non-recordable flag, and holds the encoded file as its text. The file is
' supplied to the constructor and read only by Build.
Imports System.Xml.Linq
Imports ERecordingModule
Imports System.Collections.Generic

Namespace Version2
Public Class EmbeddedFileBuilder
    Inherits ABuilder
    Private _document As IEmbeddedFile

    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim elementName As XName = ns.GetName("EMBEDDED_FILE")
        Dim idAttr As XName = ns.GetName("ID")
        Dim embeddedFileTypeAttr As XName = ns.GetName("EmbeddedFileType")
        Dim embeddedFileNameAttr As XName = ns.GetName("EmbeddedFileName")
        Dim fileEncodingType As XName = ns.GetName("FileEncodingType")
        Dim fileDescriptionAttr As XName = ns.GetName("FileDescription")
        Dim instrumentElement As XName = ns.GetName("DOCUMENT")
        Dim instrumentCodeAttr As XName = ns.GetName("_Code")
        Dim instrumentTypeAttr As XName = ns.GetName("RecordableDocumentType")
        Dim nonRecordableAttr As XName = ns.GetName("_DocumentNonRecordableIndicator")

        ' This is the same object as _document, and the attribute values are read from it.
        Dim embeddedFile As IEmbeddedFile = _document
        ' One DOCUMENT is produced per entry, so an empty list yields an EMBEDDED_FILE with
        ' attributes only.
        Dim instruments As List(Of IEmbeddedDocument) = _document.DocumentImages

        Dim childElements As List(Of XElement) = New List(Of XElement)()
        For Each builder As IBuilder In QueuedSteps
            childElements.Add(builder.Build())
        Next

        ' The non-recordable flag is mapped to text. An image with NonRecordable True gets
        ' _DocumentNonRecordableIndicator="Y", and any other image gets "N". The DOCUMENT's
        ' content is the EncodedFile value as it stands, with no further encoding applied here.
        Dim element As XElement = <EMBEDDED_FILE
                                      <%= idAttr %>=<%= embeddedFile.Id %>
                                      <%= embeddedFileTypeAttr %>=<%= embeddedFile.FileType %>
                                      <%= embeddedFileNameAttr %>=<%= embeddedFile.FileName %>
                                      <%= fileEncodingType %>=<%= embeddedFile.EncodingType %>
                                      <%= fileDescriptionAttr %>=<%= embeddedFile.Description %>>

                                      <%= _
                                          From embeddedDocument In instruments
                                          Select <DOCUMENT
                                                     <%= instrumentCodeAttr %>=<%= embeddedDocument.InstrumentCode %>
                                                     <%= instrumentTypeAttr %>=<%= embeddedDocument.InstrumentName %>
                                                     <%= nonRecordableAttr %>=<%= If(embeddedDocument.NonRecordable, "Y", "N") %>>
                                                     <%= embeddedDocument.EncodedFile %>
                                                 </DOCUMENT>
                                      %>
                                  </EMBEDDED_FILE>

        Return element
    End Function

    Public Sub New(package As IResponsePackage, originalPackage As IRequestPackage, document As IEmbeddedFile)
        MyBase.New(package, originalPackage)
        _document = document
    End Sub
End Class
End Namespace
