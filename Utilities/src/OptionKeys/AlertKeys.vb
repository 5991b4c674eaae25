' Fixed key strings for the e-recording alert settings: whether to show a toast and whether to
' play a sound.
Namespace OptionKeys
Public Class AlertKeys
    Inherits AKeys(Of AlertKeys)

    Public ReadOnly Property ToastForERecording As String
        Get
            Return "alert_erec_showtoast"
        End Get
    End Property

    Public ReadOnly Property SoundForERecording As String
        Get
            Return "alert_erec_playsound"
        End Get
    End Property
End Class
End Namespace
