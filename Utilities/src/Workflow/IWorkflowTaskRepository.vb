' Task repository that also lists tasks by a string code through GetQueuesForInstrumentType.
Imports Utilities.Contracts

Namespace Workflow

    Public Interface IWorkflowTaskRepository
        Inherits IRepository(Of IWorkflowTask)

        Function GetQueuesForInstrumentType(ByVal code As String) As List(Of IWorkflowTask)
    End Interface

End Namespace
