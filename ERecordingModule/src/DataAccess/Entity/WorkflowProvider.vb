' Reads workflow queues and user-to-queue assignments through a repository context, and builds the
' queue manager for a request package. InitializeQueueManagerForPackage pairs each document in a
' package with every queue its instrument code maps to, attaches validation actions, and gives
' these to a new QueueManager set at the package's current queue. Each query method opens its own
' context, reads its results before the context is disposed, and converts rows to queue tasks.
' FindQueue and UsersDefaultQueue return an empty QueueTask rather than Nothing when no row
' matches.
Imports ERecordingModule.Domain
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.Repository
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Imports Utilities
Namespace DataAccess.Entity
    Public Class WorkflowProvider
        Inherits AWorkflowProvider

        Public Overrides Sub InitializeQueueManagerForPackage(request As IRequestPackage)
            ' Uses a WorkflowSqlProvider as the repository when the caller does not pass one.
            InitializeQueueManagerForPackage(request, New WorkflowSqlProvider)
        End Sub

        Public Overrides Sub InitializeQueueManagerForPackage(request As IRequestPackage, repository As Utilities.Workflow.IWorkflowTaskRepository)
            ' This is a cross product: 2 documents whose instrument codes each map to 3 queues
            ' give 6 definitions. Validation actions depend on the queue and on whether the
            ' document's embedded file has helper images. ToList runs these lookups now, before
            ' the manager is built.
            Dim queueDefinitions = (From document In request.FindDocuments()
                                    From queue In repository.GetQueuesForInstrumentType(document.InstrumentCode)
                                    Select New QueueDefinition(queue, document, Global.ERecordingModule.Repository.ValidationActions.GetAllItemsByQueue(queue.Id, document.EmbeddedFile.HasHelperImages))
                                        ).Cast(Of IQueueDefinition).ToList()
            Dim selectedWorkflow As IWorkflowTask
            If request.Status.Description = StatusType.Received AndAlso request.CurrentQueueId.HasValue = False Then
            End If
            ' The manager starts at the workflow found for the package's current queue id.
            selectedWorkflow = repository.FindBy(request.CurrentQueueId)
            ' FindDocuments is called again here, so the manager gets the document set as it is
            ' returned at this point.
            request.QueueManager = New QueueManager(request.FindDocuments(), selectedWorkflow)
            ' Definitions are added only after construction, once the manager already holds its
            ' documents and starting workflow.
            request.QueueManager.AddWorkflowsToQueues(queueDefinitions)
        End Sub

        Public Overrides Function GetAllQueues(taskType As WorkflowTaskType) As List(Of IWorkflowTask)
            Dim allWorkflows As New List(Of IWorkflowTask)

            Using context = Repository.GetContext()
                Dim query = From task In context.WorkflowTasks
                            Where task.Type = taskType
                            Select task

                ' The query is enumerated inside the Using block, while the context is still open.
                For Each qi In query
                    allWorkflows.Add(qi.ToQueueTask())
                Next
            End Using

            Return allWorkflows

        End Function

        Public Overrides Function FindQueue(queueId As Integer) As IWorkflowTask

            Dim queueItem As QueueTask

            Using context = Repository.GetContext()
                Dim query = From task In context.WorkflowTasks
                            Where task.TaskID = queueId
                            Select task
                ' FirstOrDefault gives Nothing when no task has this id. Fields are copied by
                ' hand, and ReportSort and Group are read with .Value, so both must hold a value.
                Dim queue = query.FirstOrDefault()

                If queue IsNot Nothing Then
                    queueItem = New QueueTask With {.Id = queue.TaskID, .Name = queue.TaskName, .Priority = queue.ReportSort.Value, .Group = queue.Group.Value, .TypeId = queue.Type}
                Else
                    ' An unknown id yields a default QueueTask, so callers get a non-Nothing
                    ' result.
                    queueItem = New QueueTask()
                End If
            End Using

            Return queueItem

        End Function


        Public Overrides Function IsUserAuthorizedForQueue(queueId As Integer, userId As Integer) As Boolean

            Dim numberOfWorkflows As Integer

            Using context = Repository.GetContext()
                Dim query = From task In context.UserWorkflowTasks
                            Where task.UserID = userId AndAlso task.TaskID = queueId
                            Select task
                ' Any assignment row for this user and queue pair grants access, whether there is
                ' one row or several.
                numberOfWorkflows = query.Count()
            End Using

            Return numberOfWorkflows > 0

        End Function


        Public Overrides Function UsersDefaultQueue(user As IUser) As IWorkflowTask

            Dim selectedTask As QueueTask

            Using context = Repository.GetContext()
                Dim query = From task In context.UserWorkflowTasks
                            Join queue In context.WorkflowTasks On task.TaskID Equals queue.TaskID
                            Where task.UserID = user.UserID AndAlso task.DefaultView = True AndAlso queue.Type = 2
                            Select queue
                Dim userQueue = query.FirstOrDefault

                ' Starts empty, so a user with no default queue still gets a non-Nothing task.
                selectedTask = New QueueTask()
                If userQueue IsNot Nothing Then
                    selectedTask = userQueue.ToQueueTask
                End If

            End Using

            Return selectedTask

        End Function


        Public Overrides Function GetUsersQueues(user As IUser) As List(Of IWorkflowTask)

            Dim queueItems As New List(Of IWorkflowTask)

            Using context = Repository.GetContext()
                ' Returns Type 2 tasks assigned to the user, ordered by ReportSort.
                Dim query = From task In context.WorkflowTasks
                            Join userQueues In context.UserWorkflowTasks On task.TaskID Equals userQueues.TaskID
                            Where task.Type = 2 AndAlso userQueues.UserID = user.UserID
                            Select task Order By task.ReportSort

                For Each queueItem In query
                    queueItems.Add(queueItem.ToQueueTask())
                Next

            End Using

            Return queueItems

        End Function


        Public Overrides Function GetUsersAllowedAccessToQueue(currentQueueId As Integer?) As List(Of Integer)
            ' With no current queue id, no query runs and an empty list is returned.
            If currentQueueId.HasValue = True Then
                Using context = Repository.GetContext()
                    Dim userIDs = (From user In context.UserWorkflowTasks
                                   Join workflowTasks In context.WorkflowTasks On user.TaskID Equals workflowTasks.TaskID
                                   Where workflowTasks.TaskID = currentQueueId.Value
                                   Select If(user.UserID.HasValue, user.UserID.Value, 0)).ToList
                    Return userIDs
                End Using
            End If
            Return New List(Of Integer)
        End Function
    End Class
End Namespace
