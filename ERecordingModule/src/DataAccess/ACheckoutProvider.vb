' Declares the abstract operations for checking request packages out and back in, reading their
' checkout state and testing access; only derived classes can construct it.
Option Strict On

Namespace DataAccess
Public MustInherit Class ACheckoutProvider

	Protected Sub New()

	End Sub

#Region "Public Methods"

	Public MustOverride Function CanAccess(request As IRequestPackage) As Boolean
	Public MustOverride Sub CheckOut(requestPackage As IRequestPackage)
	Public MustOverride Sub CheckIn(requestPackage As IRequestPackage)
	Public MustOverride Function GetCheckOutInformation(Of CheckoutItemType)(package As IRequestPackage) As ICheckoutState(Of CheckoutItemType)

#End Region

#Region "Friend Methods"

	''' <summary>
	''' Friend and abstract, so only a class in this assembly can override it and be made concrete.
	''' </summary>
	Friend MustOverride Sub RemoveCheckOutForPackage(request As IRequestPackage)

#End Region

End Class
End Namespace
