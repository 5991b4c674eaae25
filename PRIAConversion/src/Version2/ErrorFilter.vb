' Wraps the given request package in a processor, creating an empty ERequestPackage when Nothing
' is passed.
Namespace Version2
Public Class ErrorFilter
    Inherits AProcessor

    Public Overrides Sub Process()

    End Sub

    Public Sub New(ByVal package As ERecordingModule.IRequestPackage)
        MyBase.New(package)
        If _requestPackage Is Nothing Then _requestPackage = New ERecordingModule.Domain.ERequestPackage()
    End Sub
End Class
End Namespace
