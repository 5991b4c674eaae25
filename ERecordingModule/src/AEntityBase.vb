''' <summary>
''' Base of the entities that check themselves: Validate is theirs, and the messages it adds are
''' kept in ValidityErrors.
''' </summary>
Public MustInherit Class AEntityBase
    Implements IEntityBase

    Private ReadOnly _validityErrors As New List(Of String)

    Public MustOverride Function Validate() As Boolean Implements IEntityBase.Validate

    ''' <summary>
    ''' True while no message has been added.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean Implements IEntityBase.IsValid
        Get
            Return _validityErrors.Count = 0
        End Get
    End Property

    Public ReadOnly Property ValidityErrors As List(Of String) Implements IEntityBase.ValidityErrors
        Get
            Return _validityErrors
        End Get
    End Property

    Public Sub AddErrorMessage(message As String, ParamArray args() As Object) Implements IEntityBase.AddErrorMessage
        _validityErrors.Add(String.Format(message, args))
    End Sub

End Class
