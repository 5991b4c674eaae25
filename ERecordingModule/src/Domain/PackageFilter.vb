Imports System.Runtime.CompilerServices
Imports ERecordingModule.TypeDefinition

Namespace Domain
''' <summary>
''' This class provides a representation of a querying object with 
''' which to get a given set of packages.
''' </summary>
''' <remarks></remarks>
Public Class PackageFilter
    Implements IEquatable(Of PackageFilter)

#Region " Constructors "
    Public Sub New()
    End Sub
#End Region

#Region " Public Property "
    Public Property Pending As Boolean? = Nothing
    Public Property Accepted As Boolean? = Nothing
    Public Property Rejected As Boolean? = Nothing

    Public Property BeginRange As Date? = Nothing
    Public Property EndRange As Date? = Nothing

    Public Property QueueId As Integer? = Nothing

    Public Property User As IUser = Nothing

    Public ReadOnly Property IsAuthorized As Boolean
        Get
            'this is to work on the user is authorized to see the package.
            If (Me.FilterType = PackageFilterType.PendingInQueue) Or (Me.FilterType = PackageFilterType.PendingOnly) Or (Me.FilterType = PackageFilterType.PendingWithinRangeInQueue) Then
                If Me.User IsNot Nothing AndAlso Me.QueueId > 0 Then
                    Return Repository.Workflows.IsUserAuthorizedForQueue(Me.QueueId.Value, Me.User.UserID)
                Else
                    Return False
                End If
            Else
                'this filter does not pass the smell test.
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on every read from the current property values. Nothing is cached, so changing a
    ''' property changes the type at once.
    ''' </summary>
    public readOnly Property FilterType As PackageFilterType
        Get
            Return discoverFilterType
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Status precedence is Accepted, then Pending, then Rejected; only the first flag set to True
    ''' counts. For example, Pending=True, a BeginRange and QueueId=3 give
    ''' PendingWithinRangeInQueue.
    ''' </summary>
    Private Function discoverFilterType() As PackageFilterType
        Dim discoveredType As PackageFilterType = PackageFilterType.None

        If Me.Accepted.HasValue AndAlso Me.Accepted.Value Then
            'if we are looking at past, let's set up for accepted packages
            discoveredType = PackageFilterType.AcceptedOnly
        ElseIf Me.Pending.HasValue AndAlso Me.Pending.Value Then
            'if "in progress, need to set filter to pending
            discoveredType = PackageFilterType.PendingOnly
        ElseIf Me.Rejected.HasValue AndAlso Me.Rejected.Value Then
            'If we are looking at rejected only, set filters appropriately
            discoveredType = PackageFilterType.RejectedOnly
        End If

        ' Only BeginRange decides the range variant. An EndRange on its own leaves the type
        ' unchanged.
        If Me.BeginRange.HasValue Then
            If discoveredType = PackageFilterType.AcceptedOnly Then
                discoveredType = PackageFilterType.AcceptedWithinRange
            ElseIf discoveredType = PackageFilterType.PendingOnly Then
                discoveredType = PackageFilterType.PendingWithinRange
            ElseIf discoveredType = PackageFilterType.RejectedOnly Then
                discoveredType = PackageFilterType.RejectedWithinRange
            Else
                'I assume that just because they are using a date range for their search should not minimize.
                discoveredType = PackageFilterType.RangeOnly
            End If
        End If

        ' A queue refines only the pending types. Accepted, rejected and range-only filters ignore
        ' QueueId.
        If Me.QueueId.HasValue Then
            If discoveredType = PackageFilterType.PendingOnly Then
                discoveredType = PackageFilterType.PendingInQueue
            ElseIf discoveredType = PackageFilterType.PendingWithinRange Then
                discoveredType = PackageFilterType.PendingWithinRangeInQueue
            End If
        End If

        Return discoveredType
    End Function

#Region " Public Methods "
    ''' <summary>
    ''' other must not be Nothing. When both sides carry a QueueId, only the ids are compared, so
    ''' status and dates are ignored.
    ''' </summary>
    Public Overloads Function Equals(ByVal other As PackageFilter) As Boolean Implements System.IEquatable(Of PackageFilter).Equals
        If Me.QueueId.HasValue AndAlso other.QueueId.HasValue Then
            Return Me.QueueId.Value = other.QueueId.Value
        Else
            Return other.FilterType = Me.FilterType
        End If
    End Function
#End Region

End Class
End Namespace
