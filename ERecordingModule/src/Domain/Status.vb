' Pairs a package state value with the list of errors behind it. ERequestPackage creates one on
' demand, appends rejections with the Rejected state, and removes rejection entries when
' validation passes.
Namespace Domain

    Public Class Status
        Implements IStatus

        ''' <summary>
        ''' Until assigned, this holds the StatusType member whose value is zero.
        ''' </summary>
        Private _description As TypeDefinition.StatusType
        ''' <summary>
        ''' Created empty so callers can add and remove errors at once.
        ''' </summary>
        Private _errors As New List(Of IRecordingError)

        Public Property Description As TypeDefinition.StatusType Implements IStatus.Description
            Get
                Return _description
            End Get
            Set(ByVal value As TypeDefinition.StatusType)
                _description = value
            End Set
        End Property

        Public Property Errors As List(Of IRecordingError) Implements IStatus.Errors
            Get
                Return _errors
            End Get
            Set(ByVal value As List(Of IRecordingError))
                _errors = value
            End Set
        End Property

    End Class

End Namespace
