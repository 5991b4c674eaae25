' Bundles one workflow queue with the documents and action items shown in it. The constructor
' requires a queue, starts the list with exactly the one given document and copies in any supplied
' action items. QueueManager later appends documents from earlier phases of the same group to this
' list.
Namespace Domain
Public Class QueueDefinition
    Implements IQueueDefinition

    Public Property Documents As List(Of IERecordDocument) Implements IQueueDefinition.Documents

    Public Property Queue As Utilities.Workflow.IWorkflowTask Implements IQueueDefinition.Queue

    Public Property ActionItems As List(Of IActionItem) Implements IQueueDefinition.ActionItems

    Public Sub New(ByVal workflowQueue As Utilities.Workflow.IWorkflowTask, ByVal document As IERecordDocument, ByVal actionItemsIn As List(Of IActionItem))

        If workflowQueue Is Nothing Then Throw New ArgumentNullException("The workflow Queue must have a value.")
        If Me.Documents Is Nothing Then Me.Documents = New List(Of IERecordDocument)
        If Me.ActionItems Is Nothing Then Me.ActionItems = New List(Of IActionItem)

        Me.Queue = workflowQueue
        Me.Documents.Add(document)
        If actionItemsIn IsNot Nothing AndAlso actionItemsIn.Count > 0 Then
            Me.ActionItems.AddRange(actionItemsIn)
        End If
    End Sub
End Class
End Namespace
