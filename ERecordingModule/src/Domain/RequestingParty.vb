' Requesting party with contact name, type and value, combined into one display line.
Namespace Domain
Public Class RequestingParty
	Inherits AContactParty
	Implements IRequestingParty

#Region "Properties"
	Public Property ContactName As String Implements IRequestingParty.ContactName
	Public Property ContactType As String Implements IRequestingParty.ContactType
	Public Property ContactValue As String Implements IRequestingParty.ContactValue

	Public ReadOnly Property ContactDisplay() As String Implements IRequestingParty.ContactDisplay
		Get
			' In VB a Nothing string equals "", so unset parts are skipped; e.g. name Clerk, type
			' Phone and no value give "Contact: Clerk, Phone: N/A", and all three empty give an
			' empty string.
			Dim outputString As String = If(ContactName <> "", "Contact: " & ContactName & ", ", "")
			outputString &= If((ContactType <> "" Or ContactValue <> ""),
				(If(ContactType <> "", ContactType & ": ", "") &
				If(ContactValue <> "", ContactValue, "N/A")), "")
			Return outputString
		End Get
	End Property
#End Region

End Class
End Namespace
