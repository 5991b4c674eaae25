' Holds the shared current user; reading DocuProUser creates a DocuProUser on first use, or after
' the property has been set to Nothing.
Imports ERecordingModule.Domain

Public Class Manager
#Region "Shared Properties"

	Private Shared _docuProUser As IUser

	Public Shared Property DocuProUser As IUser
		Get
			If _docuProUser Is Nothing Then
				_docuProUser = New DocuProUser
			End If
			Return _docuProUser
		End Get
		Set(value As IUser)
			_docuProUser = value
		End Set
	End Property

#End Region

End Class
