' Definition repository: WorkflowManager builds its steps from FindGroup and loads step types
' outside its own assembly from the assembly named by ExecutingAssembly.
Imports System.Data.SqlClient
Imports Utilities.Contracts

Namespace Workflow

    Public Interface IWorkflowDefinitionRepository
        Inherits IRepository(Of IWorkflowDefinition)

        ''' <summary>
        ''' WorkflowManager casts this result with DirectCast, so an implementation must return an
        ''' actual List(Of IWorkflowDefinition).
        ''' </summary>
        Function FindGroup() As IList(Of IWorkflowDefinition)
        ReadOnly Property ExecutingAssembly As String
    End Interface

End Namespace
