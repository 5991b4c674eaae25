''' <summary>
''' Holds a single assessor number string behind IAssessorNumber; the setter stores any value,
''' Nothing included, without checks.
''' </summary>
Public Class AssessorNumber
	Implements IAssessorNumber

#Region "Properties"
	''' <summary>
	''' Starts as "", not Nothing.
	''' </summary>
	Private _value As String = ""

	Public Property Value As String Implements IAssessorNumber.Value
		Get
			Return _value
		End Get
		Set(value As String)
			_value = value
		End Set
	End Property
#End Region

End Class
