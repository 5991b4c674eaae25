Imports System.Collections.Generic
Imports Utilities.Workflow

''' <summary>
''' One phase handed to IQueueManager.AddWorkflowsToQueues. The list order there sets the phase
''' order.
''' </summary>
Public Interface IQueueDefinition

    ''' <summary>
    '''     This is the data in which the <see cref="Queue">task</see> will use and complete
    ''' </summary>
    Property Documents As List(Of IERecordDocument)

    ''' <summary>
    ''' Action items that travel with Documents into the same Queue task.
    ''' </summary>
    Property ActionItems As List(Of IActionItem)

    ''' <summary>
    '''     The Phase/Workflow that will be assigned to <see cref="Documents">Documents</see> and its <see cref="ActionItems">ActionItems</see>
    ''' </summary>
    Property Queue As IWorkflowTask

End Interface
