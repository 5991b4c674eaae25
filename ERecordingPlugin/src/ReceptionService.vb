Imports System.ServiceModel

''' <summary>
''' Keeps the callback channel of every server that registers, and passes each notification on to
''' all of them. A callback whose channel has gone is dropped.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class ReceptionService
    Implements IReceptionService

    Private ReadOnly _callbacks As New List(Of IClientCallback)

    Public Sub RegisterServer(value As String) Implements IReceptionService.RegisterServer
        Dim callback = OperationContext.Current.GetCallbackChannel(Of IClientCallback)()
        SyncLock _callbacks
            If Not _callbacks.Contains(callback) Then _callbacks.Add(callback)
        End SyncLock
    End Sub

    Public Sub Notify(notification As String) Implements IReceptionService.Notify
        Dim registered As List(Of IClientCallback)
        SyncLock _callbacks
            registered = _callbacks.ToList()
        End SyncLock

        For Each callback In registered
            Try
                callback.Received(notification)
            Catch ex As Exception
                SyncLock _callbacks
                    _callbacks.Remove(callback)
                End SyncLock
            End Try
        Next
    End Sub

End Class
