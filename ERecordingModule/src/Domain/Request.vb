' Data object for one request: when it was made, the internal account it belongs to and the
' packages it carries.
Namespace Domain
Public Class Request
	Implements IRequest

#Region "Properties"
	Private _dateTimeOfRequest As DateTime? = Nothing
	Private _internalAccountId As Integer = 0
	Private _keys As Dictionary(Of String, String) = New Dictionary(Of String, String)
	''' <summary>
	''' Starts as an empty list, so Packages can be iterated at once; the setter replaces the list
	''' itself rather than copying items into it.
	''' </summary>
	Private _packages As List(Of IPackage) = New List(Of IPackage)

	Public Property DateTimeOf As DateTime? Implements IRequest.DateTimeOf
		Get
			Return _dateTimeOfRequest
		End Get
		Set(value As DateTime?)
			_dateTimeOfRequest = value
		End Set
	End Property

	Public Property InternalAcctId As Integer Implements IRequest.InternalAcctId
		Get
			Return _internalAccountId
		End Get
		Set(value As Integer)
			_internalAccountId = value
		End Set
	End Property

	Public Property Packages As List(Of IPackage) Implements IRequest.Packages
		Get
			Return _packages
		End Get
		Set(value As List(Of IPackage))
			_packages = value
		End Set
	End Property
#End Region

End Class
End Namespace
