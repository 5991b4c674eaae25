' Workflow step that settles a package as Accepted when it has no errors and as Rejected
' otherwise, takes it off its queue and sends a status notification through the state controller.
' The package must come through the constructor, and its StateController must be set, as Process
' does.
Imports System.Drawing.Imaging
Imports System.Security
Imports ERecordingModule.ERecordingStateController
Imports Utilities.Workflow

Namespace Workflow

Public Class ChangeStatus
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
			If _requestPackage.Status.Errors.Count = 0 Then
				_requestPackage.Status.Description = TypeDefinition.StatusType.Accepted
			Else
				_requestPackage.Status.Description = TypeDefinition.StatusType.Rejected
			End If
			_requestPackage.CurrentQueueId = Nothing
			_requestPackage.StateController.RaiseSendStatus(New Utilities.Contracts.TypeEventArgs(Of IRequestPackage)(_requestPackage))
			' A StopProcess call before this step keeps the status Cancelled, and that is the
			' value returned.
			If _status = TypeDefinition.StepStatus.Running Then
				_status = TypeDefinition.StepStatus.Completed
			End If
		Catch ex As Exception
			' Any failure, including one thrown by the notification handler, is added to the
			' controller's messages and reported as Failed.
			_requestPackage.StateController.AddMessage("The Receipt creation workflow failed from ChangeStatus_PerformStep: " + ex.Message)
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
