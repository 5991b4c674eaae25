' Workflow step that advances a Received package to its next queue, writes a history row naming
' the old and new queues, the user and the workstation, and then sends a status notification.
' Packages in other statuses are left alone, and the step reports Completed.
Imports Utilities.Workflow

Namespace Workflow
Public Class MovePackage
    Implements IWorkflowStepper

#Region "Properties"

    Private _requestPackage As IRequestPackage
    Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

#End Region

#Region "Constructors"

	Public Sub New(request As IRequestPackage)
		_requestPackage = request
	End Sub

	Public Sub New()

	End Sub

#End Region

#Region "IWorkflow"

	Public Function PerformStep() As Utilities.Workflow.StepStatus Implements IWorkflowStepper.PerformStep
		Try
			If _requestPackage.Status.Description = TypeDefinition.StatusType.Received Then

				' Names are captured before and after MoveToNextQueue so the history text can show
				' both; the move happens in memory before the save, so a failed save returns
				' Failed with the queue already advanced.
				Dim oldQueue = _requestPackage.QueueManager.CurrentQueue.Name
				_requestPackage.QueueManager.MoveToNextQueue()
				Dim newQueue = _requestPackage.QueueManager.CurrentQueue.Name

				Using entities = Repository.GetContext
					Dim ph = New ePackageHistory With {.ePackageID = _requestPackage.ePackageId, .DateTime = Now, .StatusID = 1,
						.Title = "Reviewed/Moved", .Workstation = Environment.MachineName,
						.UserID = CInt(Manager.DocuProUser.UserID),
						.Details = $"ePackage was moved from the {oldQueue} to the {newQueue} queue by {Manager.DocuProUser.FullName} from {Environment.MachineName}."}

					entities.AddToePackageHistory(ph)
					entities.SaveChanges()
				End Using

				_requestPackage.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(_requestPackage))

			End If
			If _status = TypeDefinition.StepStatus.Running Then
				_status = TypeDefinition.StepStatus.Completed
			End If
		Catch ex As System.UriFormatException
			_requestPackage.StateController.AddMessage("The Notification Service on DocuPro is not functioning, workflow failed: " + ex.Message)
			Return StepStatus.Failed
		Catch ex As Exception
			_requestPackage.StateController.AddMessage("The Move Package workflow failed: " + ex.Message)
			Return StepStatus.Failed
		End Try
		Return _status
	End Function

	Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
		_status = TypeDefinition.StepStatus.Cancelled
	End Sub

#End Region

End Class
End Namespace
