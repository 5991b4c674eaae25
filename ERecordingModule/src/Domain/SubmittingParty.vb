' Submitting party that adds a code, customer id and payment type to the shared party fields, plus
' a padded form of its name.
Namespace Domain
Public Class SubmittingParty
	Inherits AContactParty
	Implements ISubmittingParty

#Region "Properties"
	Private _code As String = String.Empty
	Private _customerId As Integer = 0
	Private _paymentType As String = String.Empty

	Public Property Code As String Implements ISubmittingParty.Code
		Get
			Return _code
		End Get
		Set(value As String)
			_code = value
		End Set
	End Property

	Public Property CustomerId As Integer Implements ISubmittingParty.CustomerId
		Get
			Return _customerId
		End Get
		Set(value As Integer)
			_customerId = value
		End Set
	End Property

	Public Property PaymentType As String Implements ISubmittingParty.PaymentType
		Get
			Return _paymentType
		End Get
		Set(value As String)
			_paymentType = value
		End Set
	End Property

	Public ReadOnly Property PaddedVendor() As String Implements ISubmittingParty.PaddedVendor
		Get
			' Appends eight spaces to a non-empty name, so "ABC" becomes an 11-character string; a
			' null or empty name gives an empty string with no padding.
			Return If(String.IsNullOrEmpty(UnparsedName), "", (UnparsedName & "        "))
		End Get
	End Property
#End Region

End Class
End Namespace
