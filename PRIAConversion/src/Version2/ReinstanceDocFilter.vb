' Has an empty Process, so running it changes nothing; the constructor only stores the package and
' the given XML elements in the inherited field.
Imports ERecordingModule

Namespace Version2
Public Class ReinstanceDocFilter
    Inherits AProcessor

    Public Overrides Sub Process()
    End Sub

    Sub New(ByVal package As IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
        MyBase.New(package)
        _xmlElement = xmlElement
    End Sub

End Class
End Namespace
