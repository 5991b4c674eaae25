' Workflow step that rejects a package with errors: it marks it Rejected, removes it from its
' queue and sends a status notification. A package without errors is left unchanged, and the step
' still reports Completed.
Imports Utilities.Workflow

Namespace Workflow
Public Class RejectPackage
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
			' Unlike ChangeStatus, this step does not mark a package with no errors as Accepted.
			If _requestPackage.Status.Errors.Count > 0 Then
				_requestPackage.Status.Description = TypeDefinition.StatusType.Rejected
				_requestPackage.CurrentQueueId = Nothing
				_requestPackage.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(_requestPackage))
			End If
			If _status = TypeDefinition.StepStatus.Running Then
				_status = TypeDefinition.StepStatus.Completed
			End If
		Catch ex As Exception
			' Failures, such as a notification handler that throws, go to the controller's
			' messages and return Failed.
			_requestPackage.StateController.AddMessage("Rejecting the package at this stage has failed: " + ex.Message)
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
