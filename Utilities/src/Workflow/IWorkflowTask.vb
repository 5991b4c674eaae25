' Contract for a workflow task: id, name, priority, group, WorkflowTaskType, and an IsTermination
' check.
Namespace Workflow

    Public Interface IWorkflowTask
        Property Id() As Integer
        Property Name() As String
        Property Priority() As Integer
        Property [Group]() As Integer
        Property Type() As WorkflowTaskType

        Function IsTermination() As Boolean

    End Interface

End Namespace
