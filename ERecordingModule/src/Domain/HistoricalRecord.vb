' Records one event in a package's history: who caused it, where, when, and what status the
' package reached. The status is set through the numeric StatusId, which also fills the StatusType
' enum, and Title is worked out from that enum on each read. Missing values are filled at read
' time: an unset event time reads as the current time and an unset workstation reads as the
' machine name.
Namespace Domain

    Public Class HistoricalRecord
        Implements IHistoricalRecord


        Public Const EventTitle As String = "Event"
        Public Const AcceptedTitle = "Accepted"
        Public Const RejectedTitle = "Rejected"
        Public Const ReceivedTitle = "Received"
        Public Const ErrorTitle As String = "Error"
        Public Const ResetTitle As String = "Reset"

        Private _details As String = String.Empty
        Public Property Details As String Implements IHistoricalRecord.Details
            Get
                Return _details
            End Get
            Set(value As String)
                _details = value
            End Set
        End Property

        Private _ePackageId As Integer = 0
        Public Property ePackageId As Integer Implements IHistoricalRecord.ePackageId
            Get
                Return _ePackageId
            End Get
            Set(value As Integer)
                _ePackageId = value
            End Set
        End Property

        Private _eventDateTime As Nullable(Of DateTime)
        Public Property EventDateTime As DateTime Implements IHistoricalRecord.EventDateTime
            Get
                ' Until a time is set, each read returns a fresh DateTime.Now, so two reads of an
                ' unsaved record can differ.
                Return If(_eventDateTime, DateTime.Now)
            End Get
            Set(value As DateTime)
                _eventDateTime = value
            End Set
        End Property

        Private _id As Integer = 0
        Public Property Id As Integer Implements IHistoricalRecord.Id
            Get
                Return _id
            End Get
            Set(value As Integer)
                _id = value
            End Set
        End Property

        Private _statusId As Integer = 0
        Public Property StatusId As Integer Implements IHistoricalRecord.StatusId
            Get
                Return _statusId
            End Get
            Set(value As Integer)
                _statusId = value
                ' The integer is converted to the enum without a range check. StatusType has no
                ' setter, so this is the only way to change it, and Title follows it.
                _statusType = value
            End Set
        End Property

        Private _statusType As TypeDefinition.StatusType
        Public ReadOnly Property StatusType As TypeDefinition.StatusType Implements IHistoricalRecord.StatusType
            Get
                Return _statusType
            End Get
        End Property

        Private _title As String = String.Empty
        Public ReadOnly Property Title As String Implements IHistoricalRecord.Title
            Get
                Return GetTitle(_statusType)
            End Get
        End Property

        Private _userId As Integer = 0
        Public Property UserId As Integer Implements IHistoricalRecord.UserId
            Get
                Return _userId
            End Get
            Set(value As Integer)
                _userId = value
            End Set
        End Property

        Private _workstation As String = String.Empty
        Public Property Workstation As String Implements IHistoricalRecord.Workstation
            Get
                ' The machine name appears only while the field is still empty. After construction
                ' that lasts until the first set, because the setter never stores an empty value.
                Return If(String.IsNullOrEmpty(_workstation), Environment.MachineName, _workstation)
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    ' Nothing or an empty string is stored as Unknown, so after any set the getter
                    ' no longer falls back to the machine name.
                    _workstation = "Unknown"
                Else
                    _workstation = value
                End If
            End Set
        End Property

        Private Function GetTitle(status As TypeDefinition.StatusType)
            ' Statuses not listed fall through to Event; for example, a StatusId equal to
            ' StatusType.Rejected gives the title Rejected. The chosen text is also written to
            ' _title, which only this function reads and writes.
            Select Case status
                Case TypeDefinition.StatusType.Received
                    _title = ReceivedTitle
                Case TypeDefinition.StatusType.Accepted
                    _title = AcceptedTitle
                Case TypeDefinition.StatusType.Rejected
                    _title = RejectedTitle
                Case TypeDefinition.StatusType.Error
                    _title = ErrorTitle
                Case TypeDefinition.StatusType.Reset
                    _title = ResetTitle
                Case Else
                    _title = EventTitle
            End Select

            Return _title
        End Function
    End Class
End Namespace
