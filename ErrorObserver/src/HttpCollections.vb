' Holds a request's query string, server variables, form, cookies and URL as string dictionaries
' for data contract serialization. The public constructor fills the fields from the caller's
' collections. The getters for the form, query string and server variables pass their field
' through Initialize, so a null collection reads as empty.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class HttpCollections

    Sub New(ByVal querystring As IDictionary, ByVal serverVariables As IDictionary, _
       ByVal form As IDictionary, ByVal cookies As Dictionary(Of String, String), _
       ByVal url As String)

        ' DirectCast throws InvalidCastException unless the argument really is a Dictionary(Of
        ' String, String). A Nothing argument passes straight through and replaces the field's
        ' empty default with Nothing.
        _queryString = DirectCast(querystring, Dictionary(Of String, String))
        _serverVariables = DirectCast(serverVariables, Dictionary(Of String, String))
        _form = DirectCast(form, Dictionary(Of String, String))
        _cookies = cookies
        _url = url

    End Sub

    ''' <summary>
    ''' Leaves every field at its initializer, which is an empty dictionary or an empty URL.
    ''' </summary>
    Friend Sub New()
    End Sub

    Private _serverVariables As New Dictionary(Of String, String)
    Private _queryString As New Dictionary(Of String, String)
    Private _form As New Dictionary(Of String, String)
    Private _cookies As New Dictionary(Of String, String)
    Private _url As String = String.Empty

    <DataMember()> _
    Public Property Cookies() As Dictionary(Of String, String)
        Get
            ' Unlike the other dictionaries, this one is returned as stored, so it can be Nothing
            ' if the constructor received Nothing.
            Return _cookies
        End Get
        Private Set(ByVal value As Dictionary(Of String, String))
        End Set
    End Property

    ''' <summary>
    ''' Has no DataMember attribute, so the data contract serializer leaves form values out.
    ''' </summary>
    Public Property Form() As Dictionary(Of String, String)
        Get
            Return Initialize(_form)
        End Get
        Private Set(ByVal value As Dictionary(Of String, String))
        End Set
    End Property

    <DataMember()> _
    Public Property QueryString() As Dictionary(Of String, String)
        Get
            Return Initialize(_queryString)
        End Get
        Private Set(ByVal value As Dictionary(Of String, String))
        End Set
    End Property

    <DataMember()> _
    Public Property ServerVariables() As Dictionary(Of String, String)
        Get
            Return Initialize(_serverVariables)
        End Get
        Private Set(ByVal value As Dictionary(Of String, String))
        End Set
    End Property

    <DataMember()> _
    Public Property Url() As String
        Get
            Return _url
        End Get
        Private Set(ByVal value As String)
            _url = value
        End Set
    End Property

    Private Shared Function Initialize(ByRef collection As IDictionary(Of String, String)) As Dictionary(Of String, String)

        If collection Is Nothing Then
            ' Supplies an empty dictionary so callers can enumerate the result without a null
            ' check.
            collection = New Dictionary(Of String, String)
        End If
        Return DirectCast(collection, Dictionary(Of String, String))

    End Function

End Class
