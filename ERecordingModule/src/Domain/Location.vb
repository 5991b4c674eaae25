Namespace Domain
''' <summary>
''' Every string field starts as Nothing and CountryCode starts as 0. ConvertToLocation never sets
''' CountryCode, so locations built from XML keep 0.
''' </summary>
Public Class Location

#Region "Properties"
	''' <summary>
	''' Setters store values as given, with no trimming or checks, so "" and Nothing stay distinct
	''' values.
	''' </summary>
	Private _streetAddress As String
	''' <summary>
	''' A second street line is kept apart from StreetAddress; nothing here joins the two.
	''' </summary>
	Private _streetAddress2 As String
	Private _city As String
	Private _county As String
	Private _state As String
	''' <summary>
	''' Country and CountryCode are separate fields; setting one never updates the other, so they
	''' can disagree.
	''' </summary>
	Private _country As String
	''' <summary>
	''' The zip code is kept as text, so leading zeros and any format survive unchanged.
	''' </summary>
	Private _zipCode As String
	Private _countryCode As Integer

	Public Property StreetAddress As String
		Get
			Return _streetAddress
		End Get
		Set(value As String)
			_streetAddress = value
		End Set
	End Property

	Public Property StreetAddress2 As String
		Get
			Return _streetAddress2
		End Get
		Set(value As String)
			_streetAddress2 = value
		End Set
	End Property

	Public Property City As String
		Get
			Return _city
		End Get
		Set(value As String)
			_city = value
		End Set
	End Property

	Public Property State As String
		Get
			Return _state
		End Get
		Set(value As String)
			_state = value
		End Set
	End Property

	Public Property Country As String
		Get
			Return _country
		End Get
		Set(value As String)
			_country = value
		End Set
	End Property

	Public Property County As String
		Get
			Return _county
		End Get
		Set(value As String)
			_county = value
		End Set
	End Property

	Public Property ZipCode As String
		Get
			Return _zipCode
		End Get
		Set(value As String)
			_zipCode = value
		End Set
	End Property

	''' <summary>
	''' Any Integer is accepted, and a stored 0 cannot be told apart from a value never set.
	''' </summary>
	Public Property CountryCode As Integer
		Get
			Return _countryCode
		End Get
		Set(value As Integer)
			_countryCode = value
		End Set
	End Property
#End Region

End Class
End Namespace
