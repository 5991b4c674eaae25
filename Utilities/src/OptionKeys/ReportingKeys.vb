' Key strings naming the report XML settings for Torrens, marriage licensing and receipting.
Namespace OptionKeys
Public Class ReportingKeys
    Inherits AKeys(Of ReportingKeys)

    ''' <summary>
    ''' Declared without a type, these properties return Object holding the string.
    ''' </summary>
    Public ReadOnly Property AutoTorrensXmlKey
        Get
            Return "torrens_reports"
        End Get
    End Property

    Public ReadOnly Property MarriageLicensingXmlKey
        Get
            Return "license_reports"
        End Get
    End Property

    Public ReadOnly Property ReceiptingXmlKey
        Get
            Return "receipting_reports"
        End Get
    End Property
End Class
End Namespace
