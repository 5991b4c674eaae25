' Holds a message, a payload and a type for INotification in plain backing fields with no checks
' on set. The message starts empty, the payload starts as Nothing, and the type starts at the
' enum's zero value.
Imports Utilities
Imports Utilities.DataTypes

Public Class BroadcastNotification
    Implements INotification

    Private _message As String = String.Empty
    Private _data As Object = Nothing
    ''' <summary>
    ''' Left at zero, this lets ToNotification in Extensions fill Type from the XML id when an
    ''' instance like this serves as the container.
    ''' </summary>
    Private _type As NotifyType

    Public Property Message() As String Implements INotification.Message
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            _message = value
        End Set
    End Property

    Public Property Data() As Object Implements INotification.Data
        Get
            Return _data
        End Get
        Set(ByVal value As Object)
            _data = value
        End Set
    End Property

    Public Property Type() As NotifyType Implements INotification.Type
        Get
            Return _type
        End Get
        Set(ByVal value As NotifyType)
            _type = value
        End Set
    End Property


End Class
