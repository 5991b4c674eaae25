' Holds one party of a recorded document, with its type, its location and a name. The name is
' given either as first, middle and last parts or as a single unparsed string. FullName builds the
' display name from those parts using a name format and an upper-casing switch, both read from the
' options repository when the object is constructed.
Imports Utilities.OptionKeys
Imports Utilities.Extensions.FormattingExtensions
Namespace Domain
Public Class DocumentParty
    Implements IDocumentParty

    Private _id As Integer = 0

    Public Property Id As Integer Implements IDocumentParty.Id
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Private _location As Location

    Public Property Location As Location Implements IDocumentParty.Location
        Get
            Return _location
        End Get
        Set(value As Location)
            _location = value
        End Set
    End Property

    Private _type As TypeDefinition.PartyType

    Public Property Type As TypeDefinition.PartyType Implements IDocumentParty.Type
        Get
            Return _type
        End Get
        Set(value As TypeDefinition.PartyType)
            _type = value
        End Set
    End Property

    Private _unParsedName As String = String.Empty
    Public Property UnparsedName As String Implements IDocumentParty.UnparsedName
        Get
            Return _unParsedName
        End Get
        Set(value As String)
            _unParsedName = value
        End Set
    End Property

    Private _firstName As String = String.Empty

    Public Property FirstName As String Implements IDocumentParty.FirstName
        Get
            Return _firstName
        End Get
        Set(value As String)
            _firstName = value
        End Set
    End Property

    Private _lastName As String = String.Empty

    Public Property LastName As String Implements IDocumentParty.LastName
        Get
            Return _lastName
        End Get
        Set(value As String)
            _lastName = value
        End Set
    End Property

    Private _middleName As String = String.Empty

    Public Property MiddleName As String Implements IDocumentParty.MiddleName
        Get
            Return _middleName
        End Get
        Set(value As String)
            _middleName = value
        End Set
    End Property

    Public ReadOnly Property FullName As String Implements IDocumentParty.FullName
        Get
            ' String concatenation treats Nothing as empty, so this is empty only when all three
            ' parts are empty or Nothing; any one filled part selects the format path.
            Dim tmpName = _firstName + _middleName + _lastName
            If Not String.IsNullOrEmpty(tmpName) Then
                ' The configured format goes through ReplaceTags for the [first], [middle] and
                ' [last] tags; Trim afterwards removes only leading and trailing whitespace, not
                ' spaces inside the result.
                Dim formattedName = _fullNameFormat
                formattedName.ReplaceTags("[first]", _firstName)
                formattedName.ReplaceTags("[middle]", _middleName)
                formattedName.ReplaceTags("[last]", _lastName)
                If _shouldUpperCase Then
                    Return formattedName.ToUpper().Trim()
                End If
                Return formattedName.Trim()
            ElseIf Not String.IsNullOrEmpty(_unParsedName) Then
                Dim tmp = _unParsedName
                If _shouldUpperCase Then
                    Return tmp.ToUpper().Trim()
                End If
                Return tmp.Trim()

            End If
            Return String.Empty
        End Get
    End Property

    Private _fullNameFormat As String = String.Empty
    Public Property FullNameFormat As String Implements IDocumentParty.FullNameFormat
        Get
            Return _fullNameFormat
        End Get
        Set(value As String)
            _fullNameFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The True initializer is overwritten in the constructor, and there is no setter, so casing is
    ''' fixed for the life of the instance.
    ''' </summary>
    Private _shouldUpperCase As Boolean = True

    Public Sub New()
        _fullNameFormat = Utilities.Repository.Options.Value(Utilities.Keys.Formatting.eRecordingNameFormat)
        ' Casing is on only when the option equals "yes"; any other value turns it off.
        _shouldUpperCase = If(Utilities.Repository.Options.Value(Utilities.Keys.Formatting.eRecordingNameCasing) = "yes", True, False)
    End Sub
End Class
End Namespace
