Imports System.Collections.Generic
Imports ERecordingModule.Domain
Imports Utilities.Workflow

Public Interface IQueueManager

    ''' <summary>
    '''     Raised when a transition is completed
    ''' </summary>
    Event MoveToNextQueueCompleted As EventHandler(Of QueueWorkflowEventArgs)

    ''' <summary>
    ''' A first-in, first-out queue, so phases come out in the order they were added. That order is
    ''' the workflow sequence.
    ''' </summary>
    ReadOnly Property QueuePhases As Queue(Of IQueueDefinition)

    ReadOnly Property CurrentQueue As IWorkflowTask

    ''' <summary>
    ''' Documents available in the current phase. It changes with each MoveToNextQueue.
    ''' </summary>
    ReadOnly Property CurrentItemsAvailable As List(Of IERecordDocument)

    ''' <summary>
    '''     This will hydrate the queue objects with their Tasks
    '''     This <see cref="QueuePhases">MUST</see> be built out in the sort order in which they are assigned.
    ''' </summary>
    ''' <param name="definitions">Definitions that include the Workflow and ActionItems that are queued on application launch.</param>
    Sub AddWorkflowsToQueues(definitions As List(Of IQueueDefinition))

    ''' <summary>
    '''     This sets <see cref="CurrentQueue">current task</see> to the next task assigned in <see cref="QueuePhases"></see>
    ''' </summary>
    Sub MoveToNextQueue()

End Interface
