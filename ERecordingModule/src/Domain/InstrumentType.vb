' Plain data object describing an instrument type: id, code, name, workflow schema id and two
' optional flags.
Namespace Domain
Public Class InstrumentType
	Implements IInstrumentType

#Region "Properties"
	Private _id As Integer = 0
	''' <summary>
	''' Code and name start as empty strings, so reads do not return Nothing until a setter assigns
	''' it.
	''' </summary>
	Private _code As String = String.Empty
	Private _name As String = String.Empty

	Public Property Code As String Implements IInstrumentType.Code
		Get
			Return _code
		End Get
		Set(value As String)
			_code = value
		End Set
	End Property

	Public Property Id As Integer Implements IInstrumentType.Id
		Get
			Return _id
		End Get
		Set(value As Integer)
			_id = value
		End Set
	End Property

	Public Property Name As String Implements IInstrumentType.Name
		Get
			Return _name
		End Get
		Set(value As String)
			_name = value
		End Set
	End Property

	''' <summary>
	''' Nullable, so Active and eRecorded can be left unset as well as True or False.
	''' </summary>
	Public Property Active As Boolean? Implements IInstrumentType.Active

	Public Property eRecorded As Boolean? Implements IInstrumentType.eRecorded

	Public Property WorkflowSchemaId As Integer Implements IInstrumentType.WorkflowSchemaId
#End Region

End Class
End Namespace
