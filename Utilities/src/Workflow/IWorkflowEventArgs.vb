' Event arguments that expose a single IWorkflowStepper.
Namespace Workflow

    Public Interface IWorkflowEventArgs
        ReadOnly Property WorkflowStep() As IWorkflowStepper
    End Interface

End Namespace
