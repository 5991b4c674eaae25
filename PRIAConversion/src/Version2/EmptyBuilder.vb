' A builder that produces no element: Build has no body and so returns Nothing, and the base
' receives newly constructed response and request packages.
Imports System.Xml.Linq
Imports ERecordingModule
Imports ERecordingModule.Domain

Namespace Version2
Public Class EmptyBuilder
    Inherits ABuilder
    Public Overrides Function Build() As System.Xml.Linq.XElement
    End Function

    Public Sub New()
        MyBase.New(New EResponsePackage(), New ERequestPackage())
    End Sub
End Class
End Namespace
