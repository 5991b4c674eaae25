Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read the queues and put a package into its queue.
''' </summary>
Public MustInherit Class AWorkflowProvider

    Public MustOverride Sub InitializeQueueManagerForPackage(request As IRequestPackage)
    ''' <summary>
    ''' This overload also receives the IWorkflowTaskRepository to use. The overload above takes
    ''' only the request.
    ''' </summary>
    Public MustOverride Sub InitializeQueueManagerForPackage(request As IRequestPackage, repository As Utilities.Workflow.IWorkflowTaskRepository)
    ''' <summary>
    ''' This returns the queues of one WorkflowTaskType as IWorkflowTask items.
    ''' </summary>
    Public MustOverride Function GetAllQueues(taskType As WorkflowTaskType) As List(Of IWorkflowTask)
    Public MustOverride Function FindQueue(queueId As Integer) As IWorkflowTask
    Public MustOverride Function IsUserAuthorizedForQueue(queueId As Integer, userId As Integer) As Boolean
    ''' <summary>
    ''' This returns one IWorkflowTask for the user, while GetUsersQueues returns a list.
    ''' </summary>
    Public MustOverride Function UsersDefaultQueue(user As IUser) As IWorkflowTask
    Public MustOverride Function GetUsersQueues(user As IUser) As List(Of IWorkflowTask)
    ''' <summary>
    ''' The queue id may be Nothing. The result is a list of Integers, not user objects.
    ''' </summary>
    Public MustOverride Function GetUsersAllowedAccessToQueue(currentQueueId As Integer?) As List(Of Integer)

End Class
End Namespace
