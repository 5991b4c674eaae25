' Carries the phase just left and the phase now current for queue-change events.
Imports Utilities.Workflow

Namespace Domain
Public Class QueueWorkflowEventArgs
    Inherits EventArgs

    Public Property CurrentQueue As IWorkflowTask
    Public Property PreviousQueue As IWorkflowTask

End Class
End Namespace
