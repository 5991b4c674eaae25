' Holds the workflow step definitions for one task queue, fixed by the id given to the
' constructor. FindGroup loads the active steps linked to that queue from the entity context,
' turns them into WorkflowDefinition objects and caches them in _steps. The Item indexer and
' FindBy search that cache by ClassInstanceName, so they find nothing until FindGroup or the Item
' setter has filled it. A lookup that misses returns a new empty WorkflowDefinition rather than
' Nothing.
Imports Utilities
Imports Utilities.Workflow
Imports System.Reflection
Imports System.Xml.Linq

Namespace DataAccess.Entity
Public Class WorkflowDefinitionRepository
    Implements Utilities.Workflow.IWorkflowDefinitionRepository
    ''' <summary>
    ''' Starts empty and is replaced wholesale by each FindGroup call.
    ''' </summary>
    Private _steps As List(Of IWorkflowDefinition) = New List(Of IWorkflowDefinition)
    ''' <summary>
    ''' Used as the WorkflowTaskID filter in FindGroup and to choose the XML layout in
    ''' GetEnabledWorkflows.
    ''' </summary>
    Private _currentQueueId as Integer
    Public Sub New(currentQueueID As Integer)
        _currentQueueId = currentQueueID
    End Sub
    Default Public Property Item(ByVal key As Object) As Utilities.IWorkflowDefinition Implements Utilities.Contracts.IRepository(Of Utilities.IWorkflowDefinition).Item
        Get
            If _steps IsNot Nothing Then
                ' Find returns the first step whose ClassInstanceName equals key, so a duplicate
                ' added later through the setter is never returned here.
                Dim wfstep As IWorkflowDefinition = _steps.Find(Function(wf) wf.ClassInstanceName = key)
                If wfstep IsNot Nothing Then Return wfstep
            End If
            ' A miss returns a fresh WorkflowDefinition, so callers must check its fields to tell
            ' a miss from a hit.
            Return New WorkflowDefinition
        End Get
        Set(value As Utilities.IWorkflowDefinition)
            ' The key is ignored: the value is appended, and an existing entry with the same
            ' instance name is not replaced.
            If _steps IsNot Nothing Then _steps.Add(value)
        End Set
    End Property

    ''' <summary>
    ''' Same lookup as the indexer getter, including the empty-object result on a miss.
    ''' </summary>
    Public Function FindBy(ByVal key As Object) As Utilities.IWorkflowDefinition Implements Utilities.Contracts.IRepository(Of Utilities.IWorkflowDefinition).FindBy
        If _steps IsNot Nothing Then
            Dim wfstep As IWorkflowDefinition = _steps.Find(Function(wf) wf.ClassInstanceName = key)
            If wfstep IsNot Nothing Then Return wfstep
        End If
        Return New WorkflowDefinition
    End Function

    Public Function FindGroup() As System.Collections.Generic.IList(Of Utilities.IWorkflowDefinition) Implements Utilities.Workflow.IWorkflowDefinitionRepository.FindGroup
        Dim result As List(Of IWorkflowDefinition) = New List(Of IWorkflowDefinition)()
        Using ctx As brateno_eRecordingEntities = Repository.GetContext()
            ' Joins each step to its WorkflowTaskSteps links and keeps the steps linked to this
            ' queue; no ordering is applied, so Sort is copied into StepOrder but does not order
            ' the result.
            Dim steps = From wss As WorkflowStep In ctx.WorkflowSteps Join wfstep As WorkflowTaskStep In ctx.WorkflowTaskSteps On wss.ID Equals wfstep.WorkflowStepID Where wfstep.WorkflowTaskID = _currentQueueId Select wss
            For Each wfs As WorkflowStep In steps
                ' Active is parsed from its string form, so rows whose Active is False are skipped
                ' entirely.
                Dim ctxEnabled As Boolean = Boolean.Parse(CStr(wfs.Active.Value))
                If ctxEnabled Then
                ' Enabled is always True for added steps; IsUserDefined counts as False when
                ' empty, without being parsed.
                result.Add(New WorkflowDefinition() With {
                        .Name = wfs.Name,
                        .StepOrder = Integer.Parse(CStr(wfs.Sort.Value)),
                        .ClassInstanceName = wfs.Instance,
                        .Enabled = ctxEnabled,
                        .IsUserDefined = Not String.IsNullOrEmpty(CStr(wfs.IsUserDefined)) AndAlso Boolean.Parse(CStr(wfs.IsUserDefined))
                    })
                End If
            Next
            ' Replacing the cache drops any steps added through the Item setter before this call.
            _steps = result
        End Using
        ' The returned list is the same instance now held in _steps, so changes the caller makes
        ' to it affect later lookups.
        Return result
    End Function

    ''' <summary>
    ''' Builds a three-step default layout; queues 7 and 8 replace it with MovePackage at order 1
    ''' then CloseTab at order 2, while queue 9 and any other id keep the default.
    ''' </summary>
    Private Function GetEnabledWorkflows() As String
        Dim workflows As XDocument
        workflows = <?xml version="1.0" encoding="utf-8"?>
                 <Workflows>
                     <Workflow name="Process eRecording Package">
                         <Step name="Create Receipt">
                             <Instance>ERecordingModule.Workflow.CreateReceipt</Instance>
                             <Order>1</Order>
                             <Enabled>True</Enabled>
                         </Step>
                         <Step name="Accept or Reject">
                             <Instance>ERecordingModule.Workflow.ChangeStatus</Instance>
                             <Order>2</Order>
                             <Enabled>True</Enabled>
                         </Step>
                         <Step name="Close tab">
                             <Instance>ERecordingModule.Workflow.CloseTab</Instance>
                             <Order>3</Order>
                             <Enabled>True</Enabled>
                         </Step>
                     </Workflow>
                 </Workflows>
        Select Case _currentQueueId
            Case 7
                workflows = <?xml version="1.0" encoding="utf-8"?>
                 <Workflows>
                     <Workflow name="Process eRecording Package">
                         <Step name="Close tab">
                             <Instance>ERecordingModule.Workflow.MovePackage</Instance>
                             <Order>1</Order>
                             <Enabled>True</Enabled>
                         </Step>
                         <Step name="Close tab">
                             <Instance>ERecordingModule.Workflow.CloseTab</Instance>
                             <Order>2</Order>
                             <Enabled>True</Enabled>
                         </Step>
                     </Workflow>
                 </Workflows>
            Case 8
                workflows = <?xml version="1.0" encoding="utf-8"?>
                         <Workflows>
                             <Workflow name="Process eRecording Package">
                                 <Step name="Close tab">
                                     <Instance>ERecordingModule.Workflow.MovePackage</Instance>
                                     <Order>1</Order>
                                     <Enabled>True</Enabled>
                                 </Step>
                                 <Step name="Close tab">
                                     <Instance>ERecordingModule.Workflow.CloseTab</Instance>
                                     <Order>2</Order>
                                     <Enabled>True</Enabled>
                                 </Step>
                             </Workflow>
                         </Workflows>
            Case 9

        End Select

        ' XDocument.ToString returns the element tree without the XML declaration.
        Return workflows.ToString()
    End Function

    ReadOnly Property ExecutingAssembly As String Implements Utilities.Workflow.IWorkflowDefinitionRepository.ExecutingAssembly
        Get
            ' Reports the assembly containing this class, not the caller's.
            Return System.Reflection.Assembly.GetExecutingAssembly().FullName
        End Get
    End Property

End Class
End Namespace
