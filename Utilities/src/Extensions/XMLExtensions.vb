Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.Xml
Imports System.Text
Imports System.IO
Imports System.Xml.Serialization

Namespace Extensions
''' <summary>
''' Runs extensions as extension methods to string or xml objects.  There are two basic
''' extension methods being overloaded here, ToQueryable and ToXmlReader.
''' </summary>
''' <remarks></remarks>
Public Module XMLExtensions
    ''' <summary>
    ''' Used in place of Nothing or empty input, so callers get a single DUMMY_XML element instead
    ''' of a parse error.
    ''' </summary>
    Private defaultXml As String = "<DUMMY_XML>This xml is from the Exstensions object because there was no initial XML</DUMMY_XML>"
    ''' <summary>
    ''' runs a string of xml through the XElement class converting it to an IQueryable(Of XElement) that can then be run on a linq query on it.
    ''' </summary>
    ''' <param name="xmlData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToQueryable(ByVal xmlData As String) As IQueryable(Of XElement)
        'Do this in case the programmer forgets to send xml to this extension method.
        If String.IsNullOrEmpty(xmlData) Then xmlData = defaultXml

        ' Parse errors surface as XmlException. Throw keeps the original stack.
        Try


            'This code is to use an XMLReader with an XMLDoc as a stream
            'and load in different locations.  Namely, if someone passes the xml as a string, then we use a memorystream to use the InMemoryXMLStream allowing storage in either access point
            Dim stream As New MemoryStream(Encoding.UTF8.GetBytes(xmlData))
            ' The string is encoded to UTF-8 bytes. A declaration such as encoding="utf-16"
            ' conflicts with those bytes and makes the load fail.
            Dim reader As XmlReader = XmlReader.Create(stream)
            'Using XElement.Elements() causes and error like this "Data at the root level is invalid. Line 1, position 1."
            Return XDocument.Load(reader).Elements().AsQueryable().Select(Function(xml) xml)

        Catch ex As Exception
            Throw
        End Try


    End Function

    ''' <summary>
    ''' runs a string of xml through the XElement class converting it to an IQueryable(Of XElement) that can then be run on a linq query on it.
    ''' </summary>
    ''' <param name="xmlByteArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToQueryable(ByVal xmlByteArray() As Byte) As IQueryable(Of XElement)
        ' The byte overload has no default XML. The encoding is detected from a byte order mark or
        ' the declaration.
        Try


            'This code is to use an XMLReader with an XMLDoc as a stream
            'and load in different locations.  Namely, if someone passes the xml as a string, then we use a memorystream to use the InMemoryXMLStream allowing storage in either access point
            Dim stream As New MemoryStream(xmlByteArray)
            ' Document.Elements() yields only the root, so the sequence holds exactly one element.
            ' Reach children with .Elements() inside the query.
            Dim reader As XmlReader = XmlReader.Create(stream)
            'Using XElement.Elements() causes and error like this "Data at the root level is invalid. Line 1, position 1."
            Return XDocument.Load(reader).Elements().AsQueryable().Select(Function(xml) xml)

        Catch ex As Exception
            Throw
        End Try


    End Function

    ''' <summary>
    ''' Takes a string of XML and runs it through the xmlreader class
    ''' </summary>
    ''' <param name="xmlData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToXmlReader(ByVal xmlData As String) As XmlReader
        'Do this in case the programmer forgets to send xml to this extension method.
        If String.IsNullOrEmpty(xmlData) Then xmlData = defaultXml

        'This code is to use an XMLReader with an XMLDoc as a stream
        'and load in different locations.  Namely, if someone passes the xml as a string, then we use a memorystream to use the InMemoryXMLStream allowing storage in either access point
        Dim stream As New MemoryStream(Encoding.UTF8.GetBytes(xmlData))
        ' The returned reader has not read anything yet. The caller calls Read and owns its
        ' disposal.
        Return XmlReader.Create(stream)

    End Function

End Module
End Namespace
