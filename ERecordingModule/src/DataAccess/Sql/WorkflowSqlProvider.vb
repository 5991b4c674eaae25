' Loads workflow queue tasks from SQL tables and keeps the latest load in an in-memory list that
' the indexer reads and edits. GetQueuesForInstrumentType fills that list, so the indexer finds
' tasks only after that call has run or after tasks are set through the indexer. FindBy queries
' the database on every call and neither reads nor changes the list. Each row is mapped to a
' QueueTask by one reader function.
Imports System.Data.SqlClient
Imports Utilities.Data
Imports ERecordingModule.TypeDefinition
Imports ERecordingModule.Domain

Namespace DataAccess.Sql

    Public Class WorkflowSqlProvider
        Inherits ADataHelper
        Implements Utilities.Workflow.IWorkflowTaskRepository
        ''' <summary>
        ''' Shared by the indexer and GetQueuesForInstrumentType; it starts empty and is replaced as
        ''' a whole on each queue load.
        ''' </summary>
        Private _tasks As List(Of Utilities.Workflow.IWorkflowTask)

        Public Sub New()
            _tasks = New List(Of Utilities.Workflow.IWorkflowTask)
        End Sub

        Default Public Property Item(key As Object) As Utilities.Workflow.IWorkflowTask Implements Utilities.Workflow.IWorkflowTaskRepository.Item
            Get
                ' The lookup searches the cached list only. It compares each task's Id with the
                ' key's string form parsed as an integer. A key that fails the IsInteger check
                ' yields Nothing.
                If key.ToString.IsInteger Then
                    Dim task = _tasks.Find(Function(t) t.Id = Integer.Parse(key.ToString))
                    If task IsNot Nothing Then
                        Return task
                    End If
                End If
                Return Nothing
            End Get
            Set(value As Utilities.Workflow.IWorkflowTask)
                ' Replaces the task whose Id equals the key at the same position, or appends the
                ' value when none matches. A key that fails the check is ignored.
                If key.ToString.IsInteger Then
                    Dim task = _tasks.Find(Function(t) t.Id = Integer.Parse(key.ToString))
                    If task IsNot Nothing Then
                        _tasks(_tasks.IndexOf(task)) = value
                    Else
                        _tasks.Add(value)
                    End If
                End If
            End Set
        End Property

        Public Function FindBy(key As Object) As Utilities.Workflow.IWorkflowTask Implements Utilities.Workflow.IWorkflowTaskRepository.FindBy
            Dim id As Integer = 0
            ' A Nothing key returns Nothing. Any other key must parse as an integer: "12" queries
            ' TaskID 12, while "abc" throws InvalidCastException.
            If key IsNot Nothing Then
                If Integer.TryParse(key.ToString, id) Then
                    Return GetSingleItemQuery(Of Utilities.Workflow.IWorkflowTask)("SELECT * FROM WorkflowTasks WHERE WorkflowTasks.TaskID = @TaskID",
                                                                                   AddressOf GetWorkflowTaskFromReader,
                                                                                   New Parameter("@TaskID", id))
                Else
                    Throw New InvalidCastException("The key for the WorkflowTask query must be an integer.")
                End If
            End If
            Return Nothing
        End Function

        Public Function GetQueuesForInstrumentType(code As String) As List(Of Utilities.Workflow.IWorkflowTask) Implements Utilities.Workflow.IWorkflowTaskRepository.GetQueuesForInstrumentType
            ' The instrument code selects that instrument's eRecording schema, and the tasks
            ' linked to that schema are returned. The result also becomes the cache the indexer
            ' searches.
            Dim l = GetList(Of Utilities.Workflow.IWorkflowTask)("SELECT WorkflowTasks.* FROM WorkflowSchemas INNER JOIN WorkflowSchemaTasks ON WorkflowSchemas.SchemaID = WorkflowSchemaTasks.SchemaID INNER JOIN WorkflowTasks ON WorkflowSchemaTasks.TaskID = WorkflowTasks.TaskID INNER JOIN Instruments ON WorkflowSchemas.SchemaID = Instruments.eRecordingSchemaID WHERE Instruments.Code = @InstrumentCode",
                                                   AddressOf GetWorkflowTaskFromReader,
                                                   New Parameter("@InstrumentCode", code))
            _tasks = l
            Return l
        End Function

#Region "Private Methods"
        Private Function GetWorkflowTaskFromReader(reader As IDataReader) As Utilities.Workflow.IWorkflowTask
            ' GetOrdinal needs all four columns in the result set, and Priority is read from
            ' ReportSort.
            Return New ERecordingModule.Domain.QueueTask With {
                .Id = GetInt(reader, reader.GetOrdinal("TaskID")),
                .Name = GetString(reader, reader.GetOrdinal("TaskName")),
                .Group = GetInt(reader, reader.GetOrdinal("Group")),
                .Priority = GetInt(reader, reader.GetOrdinal("ReportSort"))
            }
        End Function
#End Region
    End Class
End Namespace
