Imports Utilities.OptionKeys

''' <summary>
''' Each property forwards to AKeys(Of T).Instance for its key class.
''' </summary>
Public Class Keys
    ''' <summary>
    ''' Keys has no fields and every property is Shared, so callers write Keys.Formatting and the
    ''' like without creating a Keys object; what Instance returns, and when it is built, is decided
    ''' in AKeys.
    ''' </summary>
    Public Shared ReadOnly Property Formatting() As FormattingKeys
        Get
            Return AKeys(Of FormattingKeys).Instance
        End Get
    End Property

    Public Shared ReadOnly Property Resources() As ResourceKeys
        Get
            Return AKeys(Of ResourceKeys).Instance
        End Get
    End Property

    Public Shared ReadOnly Property Alerts() As AlertKeys
        Get
            Return AKeys(Of AlertKeys).Instance
        End Get
    End Property

    Public Shared ReadOnly Property Globals() As GlobalKeys
        Get
            Return AKeys(Of GlobalKeys).Instance
        End Get
    End Property

    ''' <summary>
    ''' The key classes return option names rather than values: Keys.eRecording.DeedTaxFormula is
    ''' the string "erecording_deed_tax_formula", which an options lookup then turns into the stored
    ''' formula.
    ''' </summary>
    Public Shared ReadOnly Property eRecording() As ERecordingKeys
        Get
            Return AKeys(Of ERecordingKeys).Instance
        End Get
    End Property

    Public Shared ReadOnly Property Services() As ServiceKeys
        Get
            Return AKeys(Of ServiceKeys).Instance
        End Get
    End Property
End Class
