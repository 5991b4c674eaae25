' Actions expose Invoke; processors expose AddAction and a Queue of actions, which hands them out
' first in, first out.
Namespace Workflow

    Public Interface IWorkflowAction
        Sub Invoke()
    End Interface

    Public Interface IWorkflowActionProcessor
        ReadOnly Property Actionables As Queue(Of IWorkflowAction)
        Sub AddAction(ByVal workflowAction As IWorkflowAction)
    End Interface

End Namespace
