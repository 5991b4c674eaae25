' Persists a package's original request XML as a file in a folder tree chosen by status, and
' reads, deletes or relocates that file. The constructor does all the path work up front. It fills
' in the package's XML from the repository when it is missing, creates the dated day folder on
' disk, and caches the name, relative path and absolute path. Store, Retrieve and Delete then use
' those cached values without further checks. The shared Move rebuilds the same layout from a
' stored package's file name and relative path, so it can move a file from the Accepted tree to
' the Rejected tree.
Imports Utilities.Contracts
Imports System.IO, System.Text, System.Xml
Imports System.Xml.Linq

Namespace Domain
''' <summary>
''' This class provides functionality for interacting, saving, 
''' and retrieving and completing a task with the original package xml
''' </summary>
''' <remarks></remarks>
Public Class PackageFileArchive
    Implements IFileHandler(Of String)

#Region " Class Properties "
    Private _name As String = String.Empty
    Private _absolutePath As String = String.Empty
    Private _relativePath As String = String.Empty
    Private _originalXML As String = String.Empty
    Private _existingPath As String = String.Empty
#End Region

#Region " Public Methods "
    Public ReadOnly Property FileName As String Implements Utilities.Contracts.IFileHandler(Of String).FileName
        Get
            Return _name
        End Get
    End Property
    Public ReadOnly Property AbsolutePath As String Implements Utilities.Contracts.IFileHandler(Of String).AbsolutePath
        Get
            Return _absolutePath
        End Get
    End Property

    Public ReadOnly Property RelativePath As String Implements Utilities.Contracts.IFileHandler(Of String).RelativePath
        Get
            Return _relativePath
        End Get
    End Property

    ''' <summary>
    ''' The outcome is returned as the string "True" or "False" because the handler contract is
    ''' typed to String. It gives "False" without touching disk when there is no XML, and also when
    ''' the write throws, because the exception is swallowed. An existing file at the path is
    ''' overwritten.
    ''' </summary>
    Public Function Store() As String Implements Utilities.Contracts.IFileHandler(Of String).Store
        Dim result = True

        If String.IsNullOrEmpty(_originalXML) = False Then

            ' GetBytes emits no byte-order mark, so the file holds plain UTF-8 bytes of the XML
            ' text.
            Using ms As New MemoryStream(Encoding.UTF8.GetBytes(_originalXML))
                Try
                    Dim xmlOriginalBytes = ms.ToArray
                    File.WriteAllBytes(_absolutePath, xmlOriginalBytes)

                Catch ex As Exception
                    result = False
                End Try
            End Using

        Else
            result = False
        End If

        Return result.ToString
    End Function

    ''' <summary>
    ''' Returns an empty string when no file exists at the path. Otherwise the file is parsed and
    ''' re-serialized through XElement, so the result is formatted XML without a declaration rather
    ''' than the exact stored bytes, and a malformed file raises the reader's XmlException.
    ''' </summary>
    Public Function Retrieve() As String Implements Utilities.Contracts.IFileHandler(Of String).Retrieve
        Dim result As String = String.Empty

        If File.Exists(Me.AbsolutePath) = True Then

            Using stream = File.Open(Me.AbsolutePath, FileMode.Open, FileAccess.Read)
                Using xReader = XmlReader.Create(stream)
                    result = XElement.Load(xReader).ToString()
                    stream.Close()
                End Using
            End Using

            If String.IsNullOrEmpty(result) = True Then
                Throw New FileNotFoundException("The original xml file for the package could not be retrieved.")
            End If

            Return result
        Else
            Return String.Empty
        End If

    End Function

    Public Sub Delete() Implements Utilities.Contracts.IFileHandler(Of String).Delete
        If File.Exists(Me.AbsolutePath) Then
            File.Delete(Me.AbsolutePath)
        End If
    End Sub
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Throws NullReferenceException for a missing package, a non-positive ePackageId or a missing
    ''' Status. Building the path touches disk, so the day folder exists even if Store is never
    ''' called.
    ''' </summary>
    Public Sub New(ByVal package As IRequestPackage)
        If package Is Nothing OrElse package.ePackageId <= 0 Then
            Throw New NullReferenceException("Package must have a value to Archive original Xml.")
        End If

        If package.Status Is Nothing Then
            Throw New NullReferenceException("The status of this package is not correct for file retrieval.")
        End If

        ' This writes into the caller's package object, so its OriginalXmlRequest is filled in as
        ' a side effect.
        If String.IsNullOrEmpty(package.OriginalXmlRequest) Then
            package.OriginalXmlRequest = Repository.PackageXML.GetXmlForPackage(package)
        End If

        ' Package number 1234 from party code ABC, submitted on the fifth of March, yields
        ' 1234_ABC.xml in relative folder yyyy\Mar\05 under root\eRecording\<status>.
        Dim packageFileName = CreateFileName(package)
        Dim resourcePath = CreateResourcePath(package.Status.Description)
        Dim packageRelativePath = CheckForAndCreateRelativePath(package, resourcePath)

        Dim packageAbsolutePath = CombinePathsToAbsolutePath(resourcePath, packageRelativePath, packageFileName)
        _name = packageFileName
        _relativePath = packageRelativePath
        _absolutePath = packageAbsolutePath

        _originalXML = package.OriginalXmlRequest
    End Sub
#End Region

#Region " Private "
#Region " Static "
    ''' <summary>
    ''' Only OverturnStatus on a package now marked Rejected does anything: the file moves from the
    ''' Accepted tree to the same relative folder in the Rejected tree. Any other case, or a missing
    ''' source file, does nothing. The target folder is created when absent, and File.Move throws if
    ''' a file of that name is already there.
    ''' </summary>
    Public Shared Sub Move(ByVal package As ePackage, ByVal processType As FileProcessType)
        If package Is Nothing OrElse package.ePackageID <= 0 Then Throw New NullReferenceException("Package must have a value to Archive original Xml.")

        If processType = FileProcessType.OverturnStatus Then
            If package.StatusID = TypeDefinition.StatusType.Rejected Then
                Dim xmlFileName = package.XMLFileName

                Dim acceptedPath = CreateResourcePath(TypeDefinition.StatusType.Accepted)
                Dim rejectedPath = CreateResourcePath(TypeDefinition.StatusType.Rejected)

                Dim oldFilePath As String = CombinePathsToAbsolutePath(acceptedPath, package.XMLRelativePath, xmlFileName)
                Dim newFileDirectory = rejectedPath & "\" & package.XMLRelativePath

                If File.Exists(oldFilePath) Then
                    If Not Directory.Exists(newFileDirectory) Then
                        Directory.CreateDirectory(newFileDirectory)
                    End If

                    'Move the File from current location to new location
                    File.Move(oldFilePath, newFileDirectory & "\" & xmlFileName)
                End If
            End If
        End If
    End Sub

    Private Shared Function CreateResourcePath(ByVal statusType As TypeDefinition.StatusType) As String
        ' Trailing backslashes are trimmed so that joining with the leading backslash below leaves
        ' one separator; an option of C:\res\ gives C:\res\eRecording\Accepted.
        Dim rootPath As String = Repository.Options.GetValueFromOptions(Of String)("resource_path").TrimEnd("\"c)
        Dim fullResourcePath As String = String.Empty

        Select Case statusType
            Case TypeDefinition.StatusType.Accepted
                fullResourcePath = "\eRecording\Accepted"
            Case TypeDefinition.StatusType.Rejected
                fullResourcePath = "\eRecording\Rejected"
            Case TypeDefinition.StatusType.Received
                fullResourcePath = "\eRecording\Received"
            Case Else 'don't create causes an invalid statuses
                Throw New InvalidOperationException(String.Format("The status type of {0} does not have a defined file path for storage.", statusType.ToString))
        End Select

        Return String.Format("{0}{1}", rootPath, fullResourcePath)
    End Function

    Private Shared Function CheckForAndCreateRelativePath(ByVal package As IRequestPackage, ByVal resourcePath As String) As String
        ' With no DateTimeOf, the current local time is used, so the folders then reflect when the
        ' archive object was built.
        Dim submissionDate As Date = Now

        If package.DateTimeOf.HasValue Then
            submissionDate = package.DateTimeOf.Value
        End If

        Dim yearValue = submissionDate.ToString("yyyy")
        ' MMM is the current culture's abbreviated month name, so folder names depend on the
        ' culture the process runs under; March gives Mar in English cultures.
        Dim monthValue = submissionDate.ToString("MMM")
        Dim dayValue = submissionDate.ToString("dd")
        Dim yearFolder As String = resourcePath & "\" & yearValue
        Dim monthFolder As String = yearFolder & "\" & monthValue
        Dim dayFolder As String = monthFolder & "\" & dayValue

        ' CreateDirectory creates every missing level, including the year and month folders, in
        ' one call.
        If Not Directory.Exists(dayFolder) Then
            Directory.CreateDirectory(dayFolder)
        End If

        Return String.Format("{0}\{1}\{2}", yearValue, monthValue, dayValue)
    End Function

    Private Shared Function CreateFileName(ByVal package As IRequestPackage) As String
        Return String.Format("{0}_{1}.xml", package.PackageNumber, package.SubmittingParty.Code)
    End Function

    Private Shared Function CombinePathsToAbsolutePath(ByVal resourcePath As String, _
                                                   ByVal relativeFolder As String, _
                                                   ByVal xmlFileName As String)
        Return String.Format("{0}\{1}\{2}", resourcePath, relativeFolder, xmlFileName)
    End Function
#End Region
#End Region

#Region " Enumerations "
    Public Enum FileProcessType
        OverturnStatus
        Delete
    End Enum
#End Region


End Class
End Namespace
