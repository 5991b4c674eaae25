' Pairs a request package with who holds it checked out, from which workstation and application,
' and until when. Only Item is set by the constructor; every other property is a plain
' auto-property left at its default until the caller assigns it.
Imports ERecordingModule.TypeDefinition
Imports Utilities.Contracts
Imports System.Xml.Serialization
Namespace Domain
    Public Class PackageCheckoutState
        Implements ICheckoutState(Of IRequestPackage)
        Public Sub New(package As IRequestPackage)
            Me.Item = package
        End Sub
        Public Property Expiration As Date Implements ICheckoutState(Of IRequestPackage).Expiration
        Public Property Id As Integer Implements ICheckoutState(Of IRequestPackage).Id
        Public Property Item As IRequestPackage Implements ICheckoutState(Of IRequestPackage).Item
        Public Property User As IUser Implements ICheckoutState(Of IRequestPackage).User
        Public Property Workstation As String Implements ICheckoutState(Of IRequestPackage).Workstation
        Public Property IsCheckedOut As Boolean Implements ICheckoutState(Of IRequestPackage).IsCheckedOut
        Public Property ApplicationId As String Implements ICheckoutState(Of IRequestPackage).ApplicationId
    End Class
End Namespace
