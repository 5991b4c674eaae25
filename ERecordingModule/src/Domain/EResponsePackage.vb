' Carries one response to a submitted package: its version, timestamp, type, status, raw XML,
' package number and a link back to the originating request. Properties are plain stored values
' except PackageNumber, which defers to the attached Package when there is one, and
' DateTimeOfText, which formats the timestamp for display. The timestamp is stamped when the
' object is constructed, so a response built and filled later still carries its creation time
' unless DateTimeOf is set.
Namespace Domain
    Public Class EResponsePackage
        Implements IResponsePackage

        Private _versionIdentifier As String = String.Empty
        Public Property VersionIdentifier As String Implements IResponsePackage.VersionIdentifier
            Get
                Return _versionIdentifier
            End Get
            Set(value As String)
                _versionIdentifier = value
            End Set
        End Property

        ''' <summary>
        ''' DateTime.Now is evaluated per instance at construction and gives local time. Setting
        ''' DateTimeOf to Nothing makes DateTimeOfText return an empty string.
        ''' </summary>
        Private _dateTimeOf As Nullable(Of DateTime) = DateTime.Now
        Public Property DateTimeOf As Nullable(Of DateTime) Implements IResponsePackage.DateTimeOf
            Get
                Return _dateTimeOf
            End Get
            Set(value As Nullable(Of DateTime))
                _dateTimeOf = value
            End Set
        End Property

        Private _package As IPackage
        Public Property Package As IPackage Implements IResponsePackage.Package
            Get
                Return _package
            End Get
            Set(value As IPackage)
                _package = value
            End Set
        End Property

        Private _responseType As TypeDefinition.ResponseType
        Public Property ResponseType As TypeDefinition.ResponseType Implements IResponsePackage.ResponseType
            Get
                Return _responseType
            End Get
            Set(value As TypeDefinition.ResponseType)
                _responseType = value
            End Set
        End Property

        Private _responseXml As System.Xml.Linq.XElement
        Public Property ResponseXml As System.Xml.Linq.XElement Implements IResponsePackage.ResponseXml
            Get
                Return _responseXml
            End Get
            Set(value As System.Xml.Linq.XElement)
                _responseXml = value
            End Set
        End Property

        Private _status As TypeDefinition.StatusType
        Public Property Status As TypeDefinition.StatusType Implements IResponsePackage.Status
            Get
                Return _status
            End Get
            Set(value As TypeDefinition.StatusType)
                _status = value
            End Set
        End Property

        Private _packageNumber As String = String.Empty
        Public Property PackageNumber As String Implements IResponsePackage.PackageNumber
            Get
                ' While a Package is attached, its Number wins and a value given to this setter is
                ' ignored. The stored value shows again only if Package is set back to Nothing.
                Return If(_package IsNot Nothing, Me.Package.Number, _packageNumber)
            End Get
            Set(value As String)
                _packageNumber = value
            End Set
        End Property

        Private _ePackageId As Integer = 0
        Public Property ePackageId As Integer Implements IResponsePackage.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
            End Set
        End Property

        Public ReadOnly Property DateTimeOfText As String Implements IResponsePackage.DateTimeOfText
            Get
                ' Uses a twelve-hour format with AM/PM, so a time of 14:05:09 renders as 02:05:09
                ' PM. The date separator and the AM/PM text follow the current culture.
                Return If(_dateTimeOf IsNot Nothing, _dateTimeOf.Value.ToString("MM/dd/yyyy hh:mm:ss tt"), String.Empty)
            End Get
        End Property

        Private _originalRequest As IRequestPackage = Nothing
        Public Property OriginalRequest As IRequestPackage Implements IResponsePackage.OriginalRequest
            Get
                Return _originalRequest
            End Get
            Set(value As IRequestPackage)
                _originalRequest = value
            End Set
        End Property
    End Class
End Namespace
