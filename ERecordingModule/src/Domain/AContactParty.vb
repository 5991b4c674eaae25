' Base class holding the fields shared by requesting and submitting parties: id, party type,
' location and unparsed name, with overridable properties so subclasses can change how each is
' stored.
Namespace Domain
Public MustInherit Class AContactParty
	Implements IParty

#Region "Properties"
	''' <summary>
	''' These defaults mean a new party reads back 0, an empty Location and an empty string rather
	''' than Nothing until a setter replaces them.
	''' </summary>
	Protected _id As Integer = 0
	Protected _type As TypeDefinition.PartyType
	Protected _location As Location = New Location
	Protected _name As String = String.Empty

	Public Overridable Property Id As Integer Implements IParty.Id
		Get
			Return _id
		End Get
		Set(value As Integer)
			_id = value
		End Set
	End Property

	Public Overridable Property Location As Location Implements IParty.Location
		Get
			Return _location
		End Get
		Set(value As Location)
			_location = value
		End Set
	End Property

	Public Overridable Property UnparsedName As String Implements IParty.UnparsedName
		Get
			Return _name
		End Get
		Set(value As String)
			_name = value
		End Set
	End Property

	Public Overridable Property Type As TypeDefinition.PartyType Implements IParty.Type
		Get
			Return _type
		End Get
		Set(value As TypeDefinition.PartyType)
			_type = value
		End Set
	End Property
#End Region

End Class
End Namespace
