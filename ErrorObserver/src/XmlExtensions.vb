' Converts error records to and from XML text. An IError or a ZENRATOR_ApplicationException is
' written as one Exception element. Its plain fields become child elements. Each key/value
' collection becomes a list of Key elements, each with an id attribute and a Value child. ToError
' reads that same layout back into a new ObservedError, and getSubCollections rebuilds each
' collection as a dictionary from the Key elements. The list methods apply the single-item
' conversions in input order, and ToDictionary and AttributeValue are helpers for building and
' reading these collections.
Imports System.Collections.Specialized
Imports System.Xml

Public Module XmlExtensions
    ''' <summary>
    ''' Method for casting a list of <see cref="IError" /> objects to
    ''' a list of XML strings containing the data from each <paramref name="error"/>
    ''' </summary>
    ''' <param name="errors">The <see cref="List(Of IError)">List</see> of <see cref="IError"/> objects to be converted to XML</param>
    ''' <returns>A <see cref="List(Of String)">List</see> of XML strings</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToListOfXml(ByVal errors As List(Of IError)) As List(Of String)
        ' The result keeps the input order, so index n of the output is the XML for index n of the
        ' input.
        Dim list As New List(Of String)

        For Each e In errors
            ' Each item is serialized on its own, so every string is a complete document with its
            ' own Exception root.
            list.Add(e.ToXmlString)
        Next

        Return list
    End Function

    ''' <summary>
    ''' converts this instance to XML format.
    ''' </summary>
    ''' <returns>System.String.</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToXmlString(ByVal baseEx As IError) As String
        ' The Nothing content leaves the document empty until the single Exception root is added
        ' below.
        Dim xdoc = New XDocument(New XDeclaration("1.0", "utf-8", Nothing), Nothing)
        ' An empty namespace makes every name below a plain unqualified element name, which
        ' ToError looks up the same way.
        Dim nsapp As XNamespace = XNamespace.Get("")

        Dim e As XName = nsapp.GetName("Exception")
        Dim d As XName = nsapp.GetName("Data")
        Dim k As XName = nsapp.GetName("Key")
        Dim i As XName = nsapp.GetName("id")
        Dim v As XName = nsapp.GetName("Value")
        Dim m As XName = nsapp.GetName("Message")
        Dim s As XName = nsapp.GetName("StackTrace")
        Dim sc As XName = nsapp.GetName("Source")
        Dim ta As XName = nsapp.GetName("Target")
        Dim ty As XName = nsapp.GetName("Type")
        Dim ck As XName = nsapp.GetName("Cookies")
        Dim qs As XName = nsapp.GetName("QueryString")
        Dim ss As XName = nsapp.GetName("ServerVariables")
        Dim fo As XName = nsapp.GetName("Form")
        Dim url As XName = nsapp.GetName("Url")

        ' Each collection entry becomes a Key element with an id attribute and a Value child,
        ' which is the shape getSubCollections expects. XAttribute does not accept a Nothing
        ' value, so collection keys must not be Nothing. A Nothing scalar such as Message produces
        ' an empty element, which ToError reads back as an empty string rather than Nothing.
        ' Detail is written under the StackTrace name, and server variable values are cut to their
        ' first 1024 characters.
        xdoc.Add(New XElement(e, _
                              New XElement(d, _
                                           From dt In baseEx.Data _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                              New XElement(m, baseEx.Message), _
                              New XElement(s, baseEx.Detail), _
                              New XElement(sc, baseEx.Source), _
                              New XElement(ta, baseEx.Target),
                              New XElement(ty, baseEx.Type),
                               New XElement(ck, _
                                           From dt In baseEx.Cookies _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                               New XElement(qs, _
                                           From dt In baseEx.QueryString _
                                            Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                               New XElement(ss, _
                                           From dt In baseEx.ServerVariables _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, Left(dt.Value, 1024)))), _
                               New XElement(fo, _
                                           From dt In baseEx.Form _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                                New XElement(url, baseEx.Url)))

        ' XDocument.ToString writes indented XML with no declaration, so the returned text starts
        ' at the Exception element.
        Return xdoc.ToString
    End Function

    ''' <summary>
    ''' converts this instance to XML format.
    ''' </summary>
    ''' <returns>System.String.</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToXmlString(ByVal exception As ZENRATOR_ApplicationException) As String
        ' Data, message, stack trace, target and type come from the innermost exception. Source
        ' and the HttpCollection values come from the outer exception.
        Dim ex As Exception = exception.GetBaseException
        Dim xdoc = New XDocument(New XDeclaration("1.0", "utf-8", Nothing), Nothing)
        Dim nsapp As XNamespace = XNamespace.Get("")

        Dim e As XName = nsapp.GetName("Exception")
        Dim d As XName = nsapp.GetName("Data")
        Dim k As XName = nsapp.GetName("Key")
        Dim i As XName = nsapp.GetName("id")
        Dim v As XName = nsapp.GetName("Value")
        Dim m As XName = nsapp.GetName("Message")
        Dim s As XName = nsapp.GetName("StackTrace")
        Dim sc As XName = nsapp.GetName("Source")
        Dim ta As XName = nsapp.GetName("Target")
        Dim ty As XName = nsapp.GetName("Type")
        Dim ck As XName = nsapp.GetName("Cookies")
        Dim qs As XName = nsapp.GetName("QueryString")
        Dim ss As XName = nsapp.GetName("ServerVariables")
        Dim fo As XName = nsapp.GetName("Form")
        Dim url As XName = nsapp.GetName("Url")


        ' This builds the same element layout as the IError overload, so ToError can read output
        ' from either one. TargetSite is stored through its text form. A Nothing target site gives
        ' an empty Target element.
        xdoc.Add(New XElement(e, _
                              New XElement(d, _
                                           From dt In ex.Data _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                              New XElement(m, ex.Message), _
                              New XElement(s, ex.StackTrace), _
                              New XElement(sc, exception.Source), _
                              New XElement(ta, ex.TargetSite),
                              New XElement(ty, ex.GetType.FullName),
                               New XElement(ck, _
                                           From dt In exception.HttpCollection.Cookies _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                               New XElement(qs, _
                                           From dt In exception.HttpCollection.QueryString _
                                            Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                               New XElement(ss, _
                                           From dt In exception.HttpCollection.ServerVariables _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, Left(dt.Value, 1024)))), _
                               New XElement(fo, _
                                           From dt In exception.HttpCollection.Form _
                                           Select New XElement(k, _
                                                              New XAttribute(i, dt.Key), _
                                                              New XElement(v, dt.Value))), _
                                New XElement(url, exception.HttpCollection.Url)))

        ' The returned text has the same shape as the IError overload's output: no declaration,
        ' with an Exception root.
        Return xdoc.ToString
    End Function

    ''' <summary>
    ''' Converts a list of XML strings to a list of <see cref="IError" /> objects.
    ''' </summary>
    ''' <param name="xmlErrors">The XML strings to convert</param>
    ''' <returns>A <see cref="List(Of IError)">List</see> of <see cref="IError" /> objects</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToErrors(ByVal xmlErrors As List(Of String)) As List(Of IError)
        ' Items are parsed one at a time, so one malformed string stops the whole conversion with
        ' the parser's exception.
        Dim list As New List(Of IError)

        For Each xmlError In xmlErrors
            list.Add(ToError(xmlError))
        Next

        Return list
    End Function

    ''' <summary>
    ''' Converts a XML string representation of IError to a <see cref="IError" /> object.
    ''' </summary>
    ''' <param name="xml">The XML string to convert back into an <see cref="IError" /> object</param>
    ''' <returns>The applicable <see cref="IError" /> object</returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToError(ByVal xml As String) As IError
        ' A Nothing or empty string skips parsing, so the caller gets a new ObservedError with
        ' none of its properties set here.
        Dim observed As IError = New ObservedError

        If Not String.IsNullOrEmpty(xml) Then
            Dim reader As New IO.StringReader(xml)
            Try
                ' Text that is not well-formed XML makes Load throw, and the exception reaches the
                ' caller through the rethrow below.
                Dim doc = XDocument.Load(reader)
                Dim nsapp As XNamespace = XNamespace.Get("")
                Dim eName As XName = nsapp.GetName("Exception")
                Dim dName As XName = nsapp.GetName("Data")
                Dim qName As XName = nsapp.GetName("QueryString")
                Dim sName As XName = nsapp.GetName("ServerVariables")
                Dim fName As XName = nsapp.GetName("Form")
                Dim cName As XName = nsapp.GetName("Cookies")
                Dim urlName As XName = nsapp.GetName("Url")
                Dim msgName As XName = nsapp.GetName("Message")
                Dim stackName As XName = nsapp.GetName("StackTrace")
                Dim sourceName As XName = nsapp.GetName("Source")
                Dim targetName As XName = nsapp.GetName("Target")
                Dim typeName As XName = nsapp.GetName("Type")

                ' Elements(...).Value is the VB XML axis property. It yields the first matching
                ' element's text, or Nothing when that element is absent. A document whose root is
                ' not named Exception gives no rows, so the new ObservedError comes back unfilled.
                Dim errors = From x In doc.Elements(eName) _
                Select data = x.Elements(dName).Elements(), _
                querystring = x.Elements(qName).Elements(), _
                serverVariables = x.Elements(sName).Elements(), _
                form = x.Elements(fName).Elements(), _
                cookies = x.Elements(cName).Elements(), _
                url = x.Elements(urlName).Value, _
                Message = x.Elements(msgName).Value, _
                Stack = x.Elements(stackName).Value, _
                Source = x.Elements(sourceName).Value, _
                Target = x.Elements(targetName).Value, _
                Type = x.Elements(typeName).Value

                ' An XML document has one root, so this loop runs at most once.
                For Each er In errors
                    observed.Data = getSubCollections(er.data)
                    observed.QueryString = getSubCollections(er.querystring)
                    observed.ServerVariables = getSubCollections(er.serverVariables)
                    observed.Form = getSubCollections(er.form)
                    observed.Cookies = getSubCollections(er.cookies)
                    observed.Url = er.url
                    observed.Message = er.Message
                    ' The StackTrace element maps to Detail, mirroring how ToXmlString writes
                    ' Detail.
                    observed.Detail = er.Stack
                    observed.Source = er.Source
                    observed.Target = er.Target
                    observed.Type = er.Type

                Next

            Catch ex As Exception
                ' The bare Throw keeps the original stack trace of the parse failure.
                Throw
            End Try
        End If

        Return observed
    End Function

    ''' <summary>
    ''' Turns a sequence of Key elements into a dictionary from each id attribute to the text of its
    ''' Value child.
    ''' </summary>
    Private Function getSubCollections(ByVal collection As IEnumerable(Of XElement)) As IDictionary(Of String, String)
        Dim nsapp As XNamespace = XNamespace.Get("")
        Dim idName As XName = nsapp.GetName("id")
        Dim valName As XName = nsapp.GetName("Value")


        ' A Key without an id attribute yields a Nothing key. A Key without a Value child yields a
        ' Nothing value, which is still stored.
        Dim items = From item In collection
                        Select New KeyValuePair(Of String, String)(item.AttributeValue(idName), item.Elements(valName).Value)

        Dim dict As New Dictionary(Of String, String)
        For Each item In items
            ' Entries with no id are dropped. An empty id is kept, because only Nothing is
            ' filtered out.
            If Not item.Key Is Nothing Then
                ' Dictionary.Add throws ArgumentException on a repeated id. Two Key elements with
                ' id "a" therefore make the whole ToError call fail.
                dict.Add(item.Key, item.Value)
            End If
        Next

        Return dict
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToDictionary(ByVal collection As NameValueCollection) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)

        ' A Nothing collection gives an empty dictionary instead of throwing, so callers can pass
        ' missing request collections directly.
        If collection Is Nothing Then
            Return dict
        End If

        ' Looping by index reads each distinct name once, together with all of its values.
        For i As Integer = 0 To collection.Count - 1
            ' Concatenating onto String.Empty turns a Nothing entry into "". For example, a name
            ' with no values is stored as "" and not as Nothing.
            Dim value As String = String.Empty
            ' The indexer joins multiple values with commas.
            value &= collection(i)
            ' A bare value without a name has a Nothing key; it is stored under the empty key.
            dict.Add(If(collection.GetKey(i), String.Empty), value)
        Next

        Return dict
    End Function
    ''' <summary>
    ''' The value of the named attribute, or Nothing when the element has none.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function AttributeValue(ByVal element As XElement, ByVal name As XName) As String
        ' Element.Attribute returns Nothing for a missing attribute, and that check lets
        ' getSubCollections skip Key elements without an id instead of throwing.
        Dim attribute = element.Attribute(name)
        Return If(attribute Is Nothing, Nothing, attribute.Value)
    End Function
End Module
