Imports System.Web

''' <summary>
''' An application error that carries the HTTP request it was raised in. Outside a web request
''' the collections are empty.
''' </summary>
Public Class ZENRATOR_ApplicationException
    Inherits ApplicationException

    Private _httpCollection As New HttpCollections

    Public Sub New(ByVal message As String)
        MyBase.New(message)

        Dim context = HttpContext.Current
        If context IsNot Nothing Then
            Dim request = context.Request
            Dim cookies As New Dictionary(Of String, String)
            For Each name As String In request.Cookies.AllKeys
                cookies(name) = request.Cookies(name).Value
            Next
            _httpCollection = New HttpCollections(request.QueryString.ToDictionary, request.ServerVariables.ToDictionary, _
                                                  request.Form.ToDictionary, cookies, request.Url.ToString)
        End If
    End Sub

    Public ReadOnly Property HttpCollection As HttpCollections
        Get
            Return _httpCollection
        End Get
    End Property

End Class
