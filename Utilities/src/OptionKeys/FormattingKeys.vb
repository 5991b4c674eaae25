' Fixed key strings for the party-name format and casing settings and for the long time format
' switch.
Namespace OptionKeys
Public Class FormattingKeys
    Inherits AKeys(Of FormattingKeys)

    Public ReadOnly Property LicenseNameFormat As String
        Get
            Return "license_partyname_format"
        End Get
    End Property

    Public ReadOnly Property eRecordingNameFormat As String
        Get
            Return "eRecording_partyname_format"
        End Get
    End Property

    Public ReadOnly Property AINameFormat As String
        Get
            Return "ai_party_format"
        End Get
    End Property

    Public ReadOnly Property eRecordingNameCasing As String
        Get
            Return "erecording_partyname_casing"
        End Get
    End Property

    ''' <summary>
    ''' Returns only the setting's key name, not a format.
    ''' </summary>
    Public ReadOnly Property UseLongTimeFormat As String
        Get
            Return "use_long_time_format"
        End Get
    End Property

End Class
End Namespace
