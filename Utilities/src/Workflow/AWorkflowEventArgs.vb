' Base for workflow event arguments: subclasses set the protected field, which is exposed
' read-only as WorkflowStep.
Imports System

Namespace Workflow
    Public MustInherit Class AWorkflowEventArgs
        Inherits EventArgs
        Protected _currentStep As IWorkflowStepper

        Public ReadOnly Property WorkflowStep As IWorkflowStepper
            Get
                Return _currentStep
            End Get
        End Property
    End Class
End Namespace
