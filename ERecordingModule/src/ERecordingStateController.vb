' Runs one workflow step for a request package and relays what the steps report back to the host
' through callbacks. Process and Reset first attach this controller to the package, which is how
' the step classes reach RaiseSendStatus, RaiseCreateReceiptEvent, RaiseCloseTabEvent and
' AddMessage. Messages gathers step failures across calls for the caller to show.
Imports ERecordingModule.Workflow
Imports ERecordingModule.TypeDefinition

Public Class ERecordingStateController

#Region "Properties"

	''' <summary>
	''' Filled by AddMessage; nothing in this class clears it, so it grows across every Process call
	''' on the same controller.
	''' </summary>
	Private _messages As New List(Of String)
	Private _manager As Utilities.Workflow.IWorkflowStepper

#End Region

#Region "Delegates"

	Public Delegate Sub CloseTabHandler()
	''' <summary>
	''' Public delegate fields rather than events: assigning one replaces the previous handler, and
	''' an unassigned one is skipped by the Raise methods.
	''' </summary>
	Public CloseTabCallback As CloseTabHandler

	Public Delegate Function CreateReceiptHandler(e As ReceiptEventArgs) As Boolean
	Public CreateReceiptCallback As CreateReceiptHandler

    Public Delegate Sub SendStatusChangeNotification(e As Utilities.Contracts.TypeEventArgs(Of IRequestPackage))
    Public SendStatusCallback As SendStatusChangeNotification

#End Region

#Region "Public Methods"

    Public Function Process(package As IRequestPackage) As StepStatus
        package.StateController = Me
        ' A package read back from storage has no queue manager yet: it is built from the package's
        ' current queue, as a new submission's is when it is saved.
        If package.QueueManager Is Nothing Then Repository.Workflows.InitializeQueueManagerForPackage(package)
        ' A new manager is built on every call from the definitions keyed by the current queue id,
        ' replacing the previous one.
        _manager = New Utilities.Workflow.WorkflowManager(Of IRequestPackage)(package,
            New DataAccess.Entity.WorkflowDefinitionRepository(package.QueueManager.CurrentQueue.Id))
        Return _manager.PerformStep()
    End Function

	Public Function Reset(package As IRequestPackage, packageConverter As IConversionController) As Integer
		package.StateController = Me
		Dim packageId As Integer = Repository.Packages.ResetPackage(package, packageConverter)
		' The history record is written only after ResetPackage returns, so a reset that throws
		' leaves no Reset entry.
		Repository.History.CreateHistoricalRecord(package, StatusType.Reset)
		Return packageId
	End Function

#End Region

#Region "Friend Methods"

    Friend Sub RaiseCreateReceiptEvent(args As ReceiptEventArgs)
        If CreateReceiptCallback IsNot Nothing Then
            ' The Boolean the callback returns is discarded.
            CreateReceiptCallback.Invoke(args)
        End If
    End Sub

    Friend Sub RaiseCloseTabEvent()
        If CloseTabCallback IsNot Nothing Then
            CloseTabCallback.Invoke()
        End If
    End Sub

    Friend Sub RaiseSendStatus(e As Utilities.Contracts.TypeEventArgs(Of IRequestPackage))
        If SendStatusCallback IsNot Nothing Then
            SendStatusCallback.Invoke(e)
        End If
    End Sub

	Friend Sub AddMessage(errorText As String)
		_messages.Add(errorText)
	End Sub

#End Region

#Region "Properties"

	Public ReadOnly Property Messages As List(Of String)
		Get
			Return _messages
		End Get
	End Property

#End Region


End Class
