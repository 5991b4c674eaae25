' Performs the child steps registered through addStep in the order they were added, and gathers
' their callback actions. After each child runs, any actions held by a child that is an action
' processor are copied into this step's queue. The first status other than Completed halts the
' remaining children. Queued actions run only when the whole run completes.
Imports System.Collections.Generic

Namespace Workflow

    Public MustInherit Class AWorkflowStepper
        Implements IWorkflowStepper
        Implements IWorkflowActionProcessor

        ''' <summary>
        ''' Holds callback actions in first-in, first-out order, both those added directly and those
        ''' copied from child processors.
        ''' </summary>
        Private _callbackActions As Queue(Of IWorkflowAction) = New Queue(Of IWorkflowAction)
        Private ReadOnly Steps As List(Of IWorkflowStepper) = New List(Of IWorkflowStepper)
        ''' <summary>
        ''' Set by StopProcess and checked before each child, so once it is set the later children
        ''' are skipped.
        ''' </summary>
        Private _stopProcess As Boolean

#Region " Public Properties "
        Public ReadOnly Property Actionables As Queue(Of IWorkflowAction) Implements IWorkflowActionProcessor.Actionables
            Get
                Return _callbackActions
            End Get
        End Property
#End Region

        Public Sub AddAction(ByVal workflowAction As IWorkflowAction) Implements IWorkflowActionProcessor.AddAction
            _callbackActions.Enqueue(workflowAction)
        End Sub

        ''' <summary>
        ''' The reason is accepted but not stored; only the stop flag is set.
        ''' </summary>
        Protected Sub StopProcess(ByVal reason As String) Implements IWorkflowStepper.StopProcess
            _stopProcess = True
        End Sub

        Protected Sub addStep(ByVal stepItem As IWorkflowStepper)
            Steps.Add(stepItem)
        End Sub

        Public Function PerformStep() As StepStatus Implements IWorkflowStepper.PerformStep
            Dim stepStatus As StepStatus = StepStatus.Running
            Dim actionStatus As StepStatus = StepStatus.Running

            ' With no children, the step reports Completed at once and invokes no queued actions.
            If Steps.Count > 0 Then
                For Each step_ As IWorkflowStepper In Steps
                    If Not _stopProcess Then
                        actionStatus = step_.PerformStep()

                        If TypeOf step_ Is IWorkflowActionProcessor Then
                            Dim actionable As IWorkflowActionProcessor = step_
                            For Each action As IWorkflowAction In actionable.Actionables
                                AddAction(action)
                            Next
                        End If

                        ' Any status other than Completed stops the remaining steps and is returned
                        ' as the result.
                        If actionStatus = StepStatus.Completed Then
                            stepStatus = StepStatus.Completed
                        ElseIf actionStatus = StepStatus.Cancelled Then
                            stepStatus = StepStatus.Cancelled
                            StopProcess(String.Empty)
                        Else
                            stepStatus = actionStatus
                            StopProcess(String.Empty)
                        End If
                    End If
                Next

                ' Example: child A returns Completed, child B returns Cancelled, and child C never
                ' runs. The result is Cancelled and no action is invoked.
                If stepStatus = StepStatus.Completed Then
                    For Each action As IWorkflowAction In _callbackActions
                        action.Invoke()
                    Next
                End If

                Return stepStatus
            Else
                Return StepStatus.Completed
            End If
        End Function

    End Class
End Namespace
