' Moves a document set through an ordered series of workflow phases. AddWorkflowsToQueues sorts
' the phase definitions by priority, merges runs that share a group and enqueues them. It then
' discards leading phases until the head matches the task given to the constructor. The head of
' the queue is the current phase: CurrentQueue and CurrentItemsAvailable read it, and
' MoveToNextQueue dequeues it and raises MoveToNextQueueCompleted. A termination phase is never
' dequeued, and it shows every known document rather than only its own.
Imports ERecordingModule.TypeDefinition

Namespace Domain
Public Class QueueManager
    Implements IQueueManager

    Private _shouldShowAllDocuments As Boolean = False
    Private _allAvailableDocuments As List(Of IERecordDocument) = New List(Of IERecordDocument)
    Private _queuePhases As Queue(Of IQueueDefinition) = New Queue(Of IQueueDefinition)
    Private _currentQueue As Utilities.Workflow.IWorkflowTask

    Public Event MoveToNextQueueCompleted As EventHandler(Of QueueWorkflowEventArgs) Implements IQueueManager.MoveToNextQueueCompleted
    Public ReadOnly Property QueuePhases As Queue(Of IQueueDefinition) Implements IQueueManager.QueuePhases
        Get
            Return _queuePhases
        End Get
    End Property
    ''' <summary>
    ''' Reading this also overwrites _currentQueue with the head's task. With no phases left it
    ''' returns a new QueueTask of priority -1 instead of Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentQueue As Utilities.Workflow.IWorkflowTask Implements IQueueManager.CurrentQueue
        Get
            If _queuePhases.Count > 0 Then
                Dim peeked = _queuePhases.Peek()

                If peeked IsNot Nothing Then
                    _currentQueue = peeked.Queue
                    Return peeked.Queue
                End If
            End If

            Return New QueueTask() With {.Priority = -1}
        End Get
    End Property

    ''' <summary>
    ''' Each read first resets the action items on every known document and then assigns fresh ones,
    ''' so callers see the state for the head phase only. A termination head returns all documents,
    ''' and any other phase returns only its own.
    ''' </summary>
    Public ReadOnly Property CurrentItemsAvailable As List(Of IERecordDocument) Implements IQueueManager.CurrentItemsAvailable
        Get
            If _queuePhases.Count > 0 Then
                Dim peek = _queuePhases.Peek()
                If peek IsNot Nothing Then

                    clearAllActionItem()

                    If peek.Queue.IsTermination Then
                        Return addActionItemsToAvailableDocument(_allAvailableDocuments, peek)
                    End If

                    Return addActionItemsToAvailableDocument(peek.Documents, peek)
                End If
            End If

            Return New List(Of IERecordDocument)
        End Get
    End Property


    Public Sub New(ByVal allDocuments As List(Of IERecordDocument), ByVal currentQueue As Utilities.Workflow.IWorkflowTask)
        If allDocuments IsNot Nothing Then _allAvailableDocuments = allDocuments
        _currentQueue = currentQueue
    End Sub

    ''' <summary>
    ''' PreviousQueue is captured before the dequeue. After the last phase is removed, CurrentQueue
    ''' in the event args stays Nothing. When the head is a termination phase, nothing changes and
    ''' no event fires.
    ''' </summary>
    Public Sub MoveToNextQueue() Implements IQueueManager.MoveToNextQueue
        If _queuePhases.Count > 0 Then
            Dim eventArgs As New QueueWorkflowEventArgs() With {.PreviousQueue = Me.CurrentQueue}

            If _queuePhases.Peek().Queue.IsTermination = False Then
                _queuePhases.Dequeue()

                If _queuePhases.Count > 0 Then
                    eventArgs.CurrentQueue = _queuePhases.Peek().Queue
                End If

                RaiseEvent MoveToNextQueueCompleted(Me, eventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops phases from the front until the head's priority equals the given task's. For phases
    ''' with priorities 1, 2 and 99 and a task of priority 2, phase 1 is removed. If no phase
    ''' matches, the queue is emptied, and the recursion stops once the count reaches zero.
    ''' </summary>
    Private Sub checkForCurrentQueue(ByVal current As Utilities.Workflow.IWorkflowTask)


        If current IsNot Nothing AndAlso Not current.Priority = Me.CurrentQueue.Priority Then
            If _queuePhases.Count > 0 Then
                _queuePhases.Dequeue()
                checkForCurrentQueue(current)
            End If
        End If

    End Sub

#Region " Integration "
    Friend Sub AddWorkflowsToQueues(ByVal definitions As List(Of IQueueDefinition)) Implements IQueueManager.AddWorkflowsToQueues
        For Each definition In CheckForGroupRelations(definitions)
            _queuePhases.Enqueue(definition)
        Next
        ' This must run after enqueuing so the skip applies to the new phases; the event then
        ' reports the resulting head.
        checkForCurrentQueue(_currentQueue)
        RaiseEvent MoveToNextQueueCompleted(Me, New QueueWorkflowEventArgs With {.CurrentQueue = Me.CurrentQueue})
    End Sub

    Private Function CheckForGroupRelations(ByVal definitions As List(Of IQueueDefinition)) As List(Of IQueueDefinition)
        ' An empty list comes back empty, and a single definition is kept even when it is a
        ' termination phase.
        definitions = definitions.OrderBy(Function(ByVal def As IQueueDefinition) def.Queue.Priority).ToList
        Dim finalDefinitions As New List(Of IQueueDefinition)

        If definitions.Count = 1 Then
            finalDefinitions = definitions
        Else

            ' Runs of adjacent same-group definitions collapse into the last one of the run, which
            ' gains the earlier documents. For example, priorities 1(g1), 2(g1), 3(g2) and 99(g3)
            ' give [2 holding 1's documents, 3, 99]. Nothing after the first termination phase is
            ' kept; the last definition is kept when no termination phase comes before it.
            For i As Integer = 1 To definitions.Count - 1
                Dim current As IQueueDefinition = definitions(i)
                Dim previous As IQueueDefinition = definitions(i - 1)

                If previous.Queue.Group <> current.Queue.Group Then
                    finalDefinitions.Add(previous)
                Else
                    ' Merging changes the later definition's Documents list in place.
                    current.Documents.AddRange(previous.Documents)
                End If

                If current.Queue.IsTermination OrElse i = definitions.Count - 1 Then
                    finalDefinitions.Add(current)
                    Exit For
                End If
            Next

        End If

        Return finalDefinitions
    End Function

    Private Function addActionItemsToAvailableDocument(ByVal documents As List(Of IERecordDocument), ByVal currentQueue As IQueueDefinition) As List(Of IERecordDocument)
        'We are going to take all of the action items in the current definition and add them to what has
        'been added to the current instrument.
        'Clone the list of action items so we don't double record the action items.

        For Each doc In documents
            ' Each document gets its own list from CloneActions rather than sharing the phase's
            ' list.
            Dim clonedActionItem As List(Of IActionItem) = currentQueue.ActionItems.CloneActions

            ' Documents with helper images get every action item, and others keep only those of
            ' Primary type; both are ordered by Sort.
            If doc.EmbeddedFile.HasHelperImages Then
                doc.ActionItems = clonedActionItem.OrderBy(Function(item) item.Sort).ToList
            Else
                doc.ActionItems = clonedActionItem.Where(Function(act) act.Type = EmbeddedDocumentType.Primary).OrderBy(Function(item) item.Sort).ToList
            End If
        Next

        Dim ret As New List(Of IERecordDocument)

        ' The documents themselves were already changed above; only the ordering by Sequence is
        ' new in the returned list.
        ret = documents.OrderBy(Function(doc) doc.Sequence).ToList

        Return ret
    End Function

    Private Sub clearAllActionItem()
        _allAvailableDocuments.ForEach(Sub(doc) doc.ActionItems = New List(Of IActionItem))
    End Sub
#End Region
End Class
End Namespace
