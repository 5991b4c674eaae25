Imports ErrorObserver

''' <summary>
''' The errors reported since the service started, and the handler that takes each new one.
''' </summary>
Public Class Repository
    Private Shared _handler As ObservedErrorHandler = Nothing
    Private Shared ReadOnly _observedErrors As New List(Of IError)

    Public Shared ReadOnly Property Handler As ObservedErrorHandler
        Get
            If _handler Is Nothing Then
                ' Created once from the type name in the HandlerType setting.
                _handler = CType(Activator.CreateInstance(Type.GetType(My.Settings.HandlerType)), ObservedErrorHandler)
            End If

            Return _handler
        End Get
    End Property

    ''' <summary>
    ''' A copy of the kept errors, so that it can be read while new errors arrive.
    ''' </summary>
    Public Shared ReadOnly Property ObservedErrors As List(Of IError)
        Get
            SyncLock _observedErrors
                Return New List(Of IError)(_observedErrors)
            End SyncLock
        End Get
    End Property

    Friend Shared Sub Keep(ByVal observed As IError)
        SyncLock _observedErrors
            _observedErrors.Add(observed)
        End SyncLock
    End Sub

End Class
