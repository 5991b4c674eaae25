Namespace OptionKeys
''' <summary>
''' Option keys for eRecording taxes: the formulas that TaxProvider evaluates for each document.
''' </summary>
Public Class ERecordingKeys
    Inherits AKeys(Of ERecordingKeys)

    ''' <summary>
    ''' A formula over [consideration], for example "[consideration] * 0.002".
    ''' </summary>
    Public ReadOnly Property DeedTaxFormula As String
        Get
            Return "erecording_deed_tax_formula"
        End Get
    End Property

    ''' <summary>
    ''' A formula over [mtgamount].
    ''' </summary>
    Public ReadOnly Property MortgageTaxFormula As String
        Get
            Return "erecording_mortgage_tax_formula"
        End Get
    End Property
End Class
End Namespace
