Namespace Workflow

    ''' <summary>
    ''' QueueTasks has a setter, so the whole task list can be swapped, not only edited.
    ''' </summary>
    Public Interface IWorkflowSchema
        Property Id() As Integer
        Property Name() As String

        'plugin dlls used as Tasks within the Workflow
        Property QueueTasks() As IList(Of IWorkflowTask)
    End Interface

End Namespace
