' Workflow task whose termination flag and task type are derived rather than stored. Priority 99
' marks termination, and the nullable TypeId maps 1 to Documents, 2 to eQueues, and anything else
' or no value to None.
Imports Utilities.Workflow

Namespace Domain
''' <summary>
''' This class represents a Specific queue of work to be executed.
''' </summary>
''' <remarks></remarks>
Public Class QueueTask
    Implements IWorkflowTask

    Private _typeId As Integer?

    Public Property Group As Integer Implements IWorkflowTask.Group

    Public Property Id As Integer Implements IWorkflowTask.Id

    Public Property Name As String Implements IWorkflowTask.Name

    Public Property Priority As Integer Implements IWorkflowTask.Priority

    ''' <summary>
    ''' Type and TypeId share _typeId. Setting Type stores the enum's numeric value, which reads
    ''' back through the same 1/2 mapping.
    ''' </summary>
    Public Shadows Property Type As WorkflowTaskType Implements IWorkflowTask.Type
        Get
            Return convertType(_typeId)
        End Get
        Set(value As WorkflowTaskType)
            _typeId = value
        End Set
    End Property

    Public Property TypeId As Integer?
        Get
            Return _typeId
        End Get
        Set(value As Integer?)
            _typeId = value
        End Set
    End Property

    Public Function IsTermination() As Boolean Implements IWorkflowTask.IsTermination
        Return Me.Priority = 99
    End Function

    Private Function convertType(ByVal typeValue As Integer?) As WorkflowTaskType
        If typeValue.HasValue Then
            If typeValue.Value = 1 Then
                Return WorkflowTaskType.Documents
            ElseIf typeValue.Value = 2 Then
                Return WorkflowTaskType.eQueues
            End If
        End If

        Return WorkflowTaskType.None
    End Function

End Class
End Namespace
