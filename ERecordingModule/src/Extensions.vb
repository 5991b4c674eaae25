' Extension helpers used across the module: tests on nullable Booleans and numeric strings,
' conversions from XML, eVendors and WorkflowTask into domain objects, copying action lists,
' string hashing, XML parsing, and lookups of a package's documents and images. Several return an
' empty object, list or string instead of Nothing when the input is missing, so callers can use
' the result directly.
Option Strict On

Imports System.Data.Entity.Validation
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports ERecordingModule.Domain
Imports System.Xml.Linq

Public Module Extensions

#Region "Extension"

	<System.Runtime.CompilerServices.Extension>
	Public Function HasTrueValue(nullableBool As Boolean?) As Boolean
		Return nullableBool.HasValue AndAlso nullableBool.Value
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function HasFalseValue(nullableBool As Boolean?) As Boolean
		Return nullableBool.HasValue AndAlso Not nullableBool.Value
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function HasFalseOrNullValue(nullableBool As Boolean?) As Boolean
		' True for both Nothing and False, whereas HasFalseValue is True only for False.
		Return Not nullableBool.HasValue OrElse Not nullableBool.Value
	End Function

	''' <summary>
	''' Checks a string to see if it can be parsed to an Int32.
	''' </summary>
	<System.Runtime.CompilerServices.Extension>
	Public Function IsInteger(value As String) As Boolean
		' The parsed number goes into a throwaway Integer; "42" gives True, while "4.2", "abc" and
		' values outside the Int32 range give False.
		Return value IsNot Nothing AndAlso Integer.TryParse(value, New Integer)
	End Function

	<System.Runtime.CompilerServices.Extension>
	Public Function ConvertToLocation(element As XElement) As Location
		' Reads attributes whose names begin with an underscore, such as _City; a missing
		' attribute leaves that property Nothing, and _PostalCode fills ZipCode.
		Return New Location With {.City = element.@_City, .State = element.@_State,
			.County = element.@_County, .Country = element.@_Country,
			.ZipCode = element.@_PostalCode, .StreetAddress = element.@_StreetAddress,
			.StreetAddress2 = element.@_StreetAddress2}
	End Function

#End Region

#Region "Private-Friend"

	<System.Runtime.CompilerServices.Extension>
	Friend Function ToVendor(value As eVendors) As IVendor
        ' A missing vendor becomes an empty Vendor instead of Nothing, so callers need no null
        ' check.
        If value IsNot Nothing Then
            Return New Domain.Vendor With {.Id = value.eVendorID, .Code = value.VendorCode, .CustomerId = value.CustomerID,
                .Name = value.VendorName, .Password = value.Password, .PaymentType = value.PaymentType, .Username = value.Username}
        End If
        Return New Domain.Vendor
    End Function

    <System.Runtime.CompilerServices.Extension>
    Friend Function ToQueueTask(workflowTask As WorkflowTask) As QueueTask
        If workflowTask IsNot Nothing Then
            ' Nullable ReportSort and Group fall back to 0, so a task with no ReportSort gets
            ' Priority 0.
            Return New QueueTask With {.Id = workflowTask.TaskID, .Name = workflowTask.TaskName,
                .Priority = If(workflowTask.ReportSort.HasValue, workflowTask.ReportSort.Value, 0),
                .Group = If(workflowTask.Group.HasValue, workflowTask.Group.Value, 0),
                .TypeId = workflowTask.Type}
        End If
        Return New QueueTask
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function CloneActions(actionItems As List(Of IActionItem)) As List(Of IActionItem)
        ' Each item becomes a new ActionItem with six properties copied, so setting a property on
        ' a clone leaves the original untouched; a Nothing list throws as soon as For Each starts.
        Dim clonedList As List(Of IActionItem) = New List(Of IActionItem)
        For Each action In actionItems
            clonedList.Add(New Domain.ActionItem With {.Id = action.Id, .IsActive = action.IsActive, .IsValidated = action.IsValidated,
                .Sort = action.Sort, .Title = action.Title, .Type = action.Type})
        Next
        Return clonedList
    End Function

    ''' <summary>
    ''' Hashes a string value and returns the hash value.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function Hash(value As String) As String
        If Not String.IsNullOrEmpty(value) Then
            Dim stringBuilder As New StringBuilder()
            Dim md5Crypt = New MD5CryptoServiceProvider
            ' Encoding.Default is the machine's ANSI code page, so a string with non-ASCII
            ' characters can hash differently on machines using other code pages.
            Dim hashValue As Byte() = md5Crypt.ComputeHash(Encoding.Default.GetBytes(value))
            For Each dataId As Byte In hashValue
                ' Each of the 16 MD5 digest bytes becomes two lowercase hex digits, giving a
                ' 32-character string.
                stringBuilder.Append(dataId.ToString("x2"))
            Next
            Return stringBuilder.ToString()
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    '''Convert a xml string into an IEnumerable of XElement
    '''If xml string is empty, it returns a dummy string for the method to work and avoid the exception XmlException("Root element is missing.").
    ''' </summary>
    ''' <param name="xmlString">Xml string.</param>
    ''' <returns>IEnumerable of XElement or throws exception</returns>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToXmlElements(xmlString As String) As IEnumerable(Of XElement)
        If String.IsNullOrEmpty(xmlString) Then
            ' The substitute text has a single root element, so empty input yields one DUMMY_XML
            ' element instead of a parse failure.
            xmlString = "<DUMMY_XML>This xml is from the Exstensions object because there was no initial XML</DUMMY_XML>"
        End If

        Try
            Dim document As XDocument
            Using stream = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(xmlString))
                Dim reader As XmlReader = XmlReader.Create(stream)
                document = XDocument.Load(reader)
                reader.Close()
            End Using
            ' A document's Elements is its single root element, so the sequence holds exactly one
            ' item; malformed XML raises XmlException, which the catch rethrows unchanged.
            Return document.Elements
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Documents Images"

    <System.Runtime.CompilerServices.Extension>
    Public Function FindDocuments(request As IRequestPackage) As IEnumerable(Of IERecordDocument)
        If request IsNot Nothing AndAlso request.Package IsNot Nothing AndAlso request.Package.Documents IsNot Nothing Then
            ' Returns the package's own collection, not a copy, so changes made through the result
            ' affect the package.
            Return request.Package.Documents
        End If
        Return New List(Of IERecordDocument)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function FindRecordableFiles(request As IRequestPackage, documentIndex As Integer) As IEnumerable(Of IEmbeddedFile)
        ' Only the count is checked, so documentIndex must already be a valid position in
        ' Documents.
        If request IsNot Nothing AndAlso request.Package IsNot Nothing AndAlso request.Package.Documents.Count > 0 Then
            Dim thisCode As String = request.Package.Documents.Item(documentIndex).Code
            ' Keeps the images whose InstrumentCode equals the chosen document's Code; the query
            ' runs when the caller enumerates it, not here.
            Dim fileInstrumentData = From docImage In request.Package.Documents(documentIndex).EmbeddedFile.DocumentImages
                                     Where docImage.InstrumentCode = thisCode
            If fileInstrumentData IsNot Nothing Then Return DirectCast(fileInstrumentData, IEnumerable(Of IEmbeddedFile))
            Throw New Exception("This Package has no recordable images.")
        End If
        Return New List(Of IEmbeddedFile)
    End Function

#End Region

End Module
