Imports ErrorObserver

''' <summary>
''' The errors reported since the service started, and the handler that takes each new one.
''' </summary>
Public Class Repository
    Private Shared _handler As ObservedErrorHandler = Nothing
    Private Shared _observedErrors As New List(Of IError)

    Public Shared ReadOnly Property Handler As ObservedErrorHandler
        Get
            If _handler Is Nothing Then
                ' Created once from the type name in the HandlerType setting.
                _handler = CType(Activator.CreateInstance(Type.GetType(My.Settings.HandlerType)), ObservedErrorHandler)
            End If

            Return _handler
        End Get
    End Property

    Public Shared ReadOnly Property ObservedErrors As List(Of IError)
        Get
            Return _observedErrors
        End Get
    End Property

End Class
