' Entity Framework EntityObject classes for three eRecordingModel entity types: a workflow task, a
' row joining a task id to an action item id, and a row joining a workflow task id to a workflow
' step id. Each class has a shared Create factory that sets its non-nullable members, and each
' scalar property stores into a private field while telling the change tracker before and after
' the write through ReportPropertyChanging and ReportPropertyChanged. Key setters skip that work
' when the value is unchanged, while other setters report every assignment. The DataContract
' attribute with IsReference preserves object references when the entities are serialized.
Option Strict On
Imports System
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization


'''<summary>
''' No Metadata Documentation available.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTask"),  _
 DataContractAttribute(IsReference:=true)>  _
Partial Public Class WorkflowTask
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    ''' Create a new WorkflowTask object.
    ''' </summary>
    '''<param name="taskID">Initial value of the TaskID property.</param>
    Public Shared Function CreateWorkflowTask(ByVal taskID As Integer) As WorkflowTask
        ' Only the key is set, so TaskName and the nullable fields start as Nothing. The
        ' initializer runs the TaskID setter: CreateWorkflowTask(0) leaves _TaskID at 0 without
        ' reporting anything, while CreateWorkflowTask(7) reports a change from 0 to 7.
        Dim workflowTask As New WorkflowTask With {.TaskID = taskID}
        Return workflowTask
    End Function
    
    #End Region
    
    #Region "Scalar Properties"
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set
            ' TaskID is the entity key, and reporting a change to a key property of a tracked
            ' entity throws InvalidOperationException, so assigning the current value must stay a
            ' no-op.
            If (Me._TaskID <> value) Then
                Me.ReportPropertyChanging("TaskID")
                ' For a non-nullable Integer, SetValidValue returns the value unchanged; the name
                ' string must match the property name exactly for the change tracker.
                Me._TaskID = StructuralObject.SetValidValue(value, "TaskID")
                Me.ReportPropertyChanged("TaskID")
            End If
        End Set
    End Property
    Private _TaskID As Integer
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TaskName() As String
        Get
            Return Me._TaskName
        End Get
        Set
            ' There is no equality check here, so assigning the current name still reports a
            ' change and the tracker treats TaskName as modified.
            Me.ReportPropertyChanging("TaskName")
            ' The True argument allows Nothing, which is stored as is; passing False would make
            ' SetValidValue throw on Nothing.
            Me._TaskName = StructuralObject.SetValidValue(value, true, "TaskName")
            Me.ReportPropertyChanged("TaskName")
        End Set
    End Property
    Private _TaskName As String
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ReportSort() As System.Nullable(Of Integer)
        Get
            Return Me._ReportSort
        End Get
        Set
            Me.ReportPropertyChanging("ReportSort")
            ' The Nullable(Of Integer) overload returns the value unchanged, including Nothing,
            ' which matches IsNullable:=true on the attribute.
            Me._ReportSort = StructuralObject.SetValidValue(value, "ReportSort")
            Me.ReportPropertyChanged("ReportSort")
        End Set
    End Property
    Private _ReportSort As System.Nullable(Of Integer)
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Group() As System.Nullable(Of Integer)
        Get
            ' Group is not a reserved word, so unlike Type it needs no brackets.
            Return Me._Group
        End Get
        Set
            Me.ReportPropertyChanging("Group")
            Me._Group = StructuralObject.SetValidValue(value, "Group")
            Me.ReportPropertyChanged("Group")
        End Set
    End Property
    Private _Group As System.Nullable(Of Integer)
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property [Type]() As System.Nullable(Of Integer)
        Get
            ' Brackets escape Type, a reserved word in Visual Basic; the name reported to the
            ' tracker stays the plain string Type, the property's name.
            Return Me._Type
        End Get
        Set
            Me.ReportPropertyChanging("Type")
            Me._Type = StructuralObject.SetValidValue(value, "Type")
            Me.ReportPropertyChanged("Type")
        End Set
    End Property
    Private _Type As System.Nullable(Of Integer)
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TaskKey() As System.Nullable(Of Integer)
        Get
            ' TaskKey is an ordinary nullable integer, not the entity key; only TaskID carries
            ' EntityKeyProperty:=true.
            Return Me._TaskKey
        End Get
        Set
            Me.ReportPropertyChanging("TaskKey")
            Me._TaskKey = StructuralObject.SetValidValue(value, "TaskKey")
            Me.ReportPropertyChanged("TaskKey")
        End Set
    End Property
    Private _TaskKey As System.Nullable(Of Integer)
    
    #End Region
    
End Class

'''<summary>
''' No Metadata Documentation available.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTaskActionItem"),  _
 DataContractAttribute(IsReference:=true)>  _
Partial Public Class WorkflowTaskActionItem
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    ''' Create a new WorkflowTaskActionItem object.
    ''' </summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="taskID">Initial value of the TaskID property.</param>
    '''<param name="actionItemID">Initial value of the ActionItemID property.</param>
    Public Shared Function CreateWorkflowTaskActionItem(ByVal id As Integer, ByVal taskID As Integer, ByVal actionItemID As Integer) As WorkflowTaskActionItem
        ' All three values are required. ID is the key, while TaskID and ActionItemID are ordinary
        ' integers. With id 0, the ID setter reports nothing, but the TaskID and ActionItemID
        ' setters report even when they are given 0.
        Dim actionItem As New WorkflowTaskActionItem With
                {.ID = id, .TaskID = taskID, .ActionItemID = actionItemID}
        Return actionItem
    End Function
    
    #End Region
    
    #Region "Scalar Properties"
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            ' Same key guard as WorkflowTask.TaskID: an equal value returns without notifying the
            ' tracker.
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TaskID() As Integer
        Get
            Return Me._TaskID
        End Get
        Set
            ' Here TaskID is not the key, so it has no equality guard and can change on a tracked
            ' entity.
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value, "TaskID")
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    Private _TaskID As Integer
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ActionItemID() As Integer
        Get
            Return Me._ActionItemID
        End Get
        Set
            Me.ReportPropertyChanging("ActionItemID")
            Me._ActionItemID = StructuralObject.SetValidValue(value, "ActionItemID")
            Me.ReportPropertyChanged("ActionItemID")
        End Set
    End Property
    Private _ActionItemID As Integer
    
    #End Region
    
End Class

'''<summary>
''' No Metadata Documentation available.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowTaskStep"),  _
 DataContractAttribute(IsReference:=true)>  _
Partial Public Class WorkflowTaskStep
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    ''' Create a new WorkflowTaskStep object.
    ''' </summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="workflowTaskID">Initial value of the WorkflowTaskID property.</param>
    '''<param name="workflowStepID">Initial value of the WorkflowStepID property.</param>
    Public Shared Function CreateWorkflowTaskStep(ByVal id As Integer, ByVal workflowTaskID As Integer, ByVal workflowStepID As Integer) As WorkflowTaskStep
        ' Same shape as the action item factory: ID is the key, and WorkflowTaskID and
        ' WorkflowStepID hold the task and step ids for this row.
        Dim wfStep As New WorkflowTaskStep With
                {.ID = id, .WorkflowTaskID = workflowTaskID, .WorkflowStepID = workflowStepID}

        Return wfStep
    End Function
    
    #End Region
    
    #Region "Scalar Properties"
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            ' The guard lets the factory and callers assign the current key without tripping the
            ' tracker's rule on key changes.
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property WorkflowTaskID() As Integer
        Get
            Return Me._WorkflowTaskID
        End Get
        Set
            ' This is not a key, so every assignment is reported, even one that repeats the same
            ' id.
            Me.ReportPropertyChanging("WorkflowTaskID")
            Me._WorkflowTaskID = StructuralObject.SetValidValue(value, "WorkflowTaskID")
            Me.ReportPropertyChanged("WorkflowTaskID")
        End Set
    End Property
    Private _WorkflowTaskID As Integer
    
    '''<summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property WorkflowStepID() As Integer
        Get
            Return Me._WorkflowStepID
        End Get
        Set
            ' The string passed to both Report calls and to SetValidValue must stay equal to the
            ' property name WorkflowStepID; with any other name the change tracker rejects the
            ' call.
            Me.ReportPropertyChanging("WorkflowStepID")
            Me._WorkflowStepID = StructuralObject.SetValidValue(value, "WorkflowStepID")
            Me.ReportPropertyChanged("WorkflowStepID")
        End Set
    End Property
    Private _WorkflowStepID As Integer
    
    #End Region
    
End Class
