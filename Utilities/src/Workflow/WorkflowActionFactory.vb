' Routes an action to a workflow step's queue when the step can process actions.
Namespace Workflow
    Public Class WorkflowActionFactory

        Public Shared Sub AddAction(ByVal workflowStep As IWorkflowStepper, ByVal workflowAction As IWorkflowAction)
            ' Other steps silently drop the action.
            If TypeOf workflowStep Is IWorkflowActionProcessor Then
                Dim stepProcessor As IWorkflowActionProcessor = workflowStep
                stepProcessor.AddAction(workflowAction)
            End If
        End Sub
    End Class
End Namespace
