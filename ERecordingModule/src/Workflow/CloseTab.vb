' Workflow step that asks the host, through the package's state controller, to close the package's
' tab. It never returns Failed, so a problem closing the tab does not stop the workflow.
Imports Utilities.Workflow

Namespace Workflow
Public Class CloseTab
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
            _requestPackage.StateController.RaiseCloseTabEvent()
            If _status = TypeDefinition.StepStatus.Running Then
                _status = TypeDefinition.StepStatus.Completed
            End If
        Catch ex As Exception
            ' This exact message text, as produced for a disposed object, counts as done and adds
            ' nothing to the messages.
            If ex.Message = "Cannot access a disposed object." Then
                Return StepStatus.Completed
            End If
            _requestPackage.StateController.AddMessage("The Close Tab workflow failed: " + ex.Message)
            ' Any other failure is recorded in Messages but still returns Completed.
            Return StepStatus.Completed
        End Try
        Return _status
    End Function

    Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
        _status = TypeDefinition.StepStatus.Cancelled
    End Sub

#End Region

End Class
End Namespace
