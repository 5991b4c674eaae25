' Supplies the checklist action items used during validation. The items come either from the
' database, linked to a workflow task, or from fixed in-memory defaults. The database path maps
' entity rows into Domain.ActionItem objects while the context is open. The default paths share
' getBaseActionItems, which builds a new list on each call, so appending to one result does not
' change later results.
Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition

Namespace DataAccess.Entity
    Friend Class ValidationActionProvider
        Inherits AValidationActionProvider

        Public Overrides Function GetAllItemsByQueue(queueId As Integer, hasHelperImages As Boolean) As List(Of IActionItem)
            Dim returnList = New List(Of IActionItem)

            Using context = Repository.GetContext()

                ' Action items are linked to the queue through WorkflowTaskActionItems rows whose
                ' TaskID equals queueId, and they are ordered by Type and then by Sort.
                Dim result = (From actionItem In context.ActionItems
                              Join tasks In context.WorkflowTaskActionItems
                                  On actionItem.ID Equals tasks.ActionItemID
                              Where tasks.TaskID = queueId
                              Select actionItem).OrderBy(Function(action) action.Type).ThenBy(Function(actionItem) actionItem.Sort)


                ' The loop runs inside the Using block, so the query executes before the context
                ' is disposed. A null Type is mapped to EmbeddedDocumentType.None.
                For Each actionItem In result
                    returnList.Add(New ERecordingModule.Domain.ActionItem With {.Id = actionItem.ID, .IsActive = actionItem.Active,
                                                                                .Sort = actionItem.Sort, .Title = actionItem.Title, .Type = If(actionItem.Type.HasValue, actionItem.Type.Value, EmbeddedDocumentType.None)})
                Next
            End Using
            Return returnList
        End Function

        Public Overrides Function GetDefaultItemsForDocument() As IEnumerable(Of IActionItem)
            Return getBaseActionItems()
        End Function

        Public Overrides Function GetItemsForDocumentWithHelper() As IEnumerable(Of IActionItem)
            Dim items = getBaseActionItems()
            ' The result is the two default items plus "Helper Images Reviewed", added last.
            items.Add(New ERecordingModule.Domain.ActionItem With {.Title = "Helper Images Reviewed"})
            Return items
        End Function

        Private Function getBaseActionItems() As List(Of IActionItem)
            Dim items As New List(Of IActionItem)
            items.Add(New ERecordingModule.Domain.ActionItem With {.Title = "Fees are correct"})
            items.Add(New ERecordingModule.Domain.ActionItem With {.Title = "Labels are placed"})
            Return items
        End Function
    End Class
End Namespace
