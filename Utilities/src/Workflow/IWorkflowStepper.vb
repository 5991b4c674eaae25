' Steppers report their progress from PerformStep as a StepStatus and can be halted by StopProcess
' with a reason.
Namespace Workflow

    Public Interface IWorkflowStepper

        Function PerformStep() As StepStatus

        Sub StopProcess(ByVal reason As String)

    End Interface

    ''' <summary>
    ''' Numbered from 1, so a zero StepStatus is not a valid status.
    ''' </summary>
    Public Enum StepStatus
        Running = 1
        Completed = 2
        Failed = 3
        Cancelled = 4
    End Enum

    Public Enum WorkflowTaskType
        None
        Documents
        eQueues
    End Enum

End Namespace
