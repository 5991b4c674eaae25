' Workflow step that reports Completed at once, without reading or changing the package.
Option Strict On

Imports Utilities.Workflow

Namespace Workflow

Public Class ChargePublicTrustTax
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
		' This feature was never implemented.
		Return StepStatus.Completed
	End Function

	''' <summary>
	''' Only records Cancelled; PerformStep here never reads it.
	''' </summary>
	Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
		_status = TypeDefinition.StepStatus.Cancelled
	End Sub

#End Region

End Class

End Namespace
