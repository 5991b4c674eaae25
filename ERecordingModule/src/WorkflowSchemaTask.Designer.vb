Option Strict On
Option Explicit On

Imports System
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowSchemaTask"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class WorkflowSchemaTask
    Inherits EntityObject
    
    Private _WorkflowSchemaTaskID As Integer
    
    Private _SchemaID As Nullable(Of Integer)
    
    Private _TaskID As Nullable(Of Integer)
    
    Private _TaskOrder As Nullable(Of Integer)
    
    Private _DueInHours As Nullable(Of Integer)
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new WorkflowSchemaTask object.
    '''</summary>
    '''<param name="workflowSchemaTaskID">Initial value of the WorkflowSchemaTaskID property.</param>
    Public Shared Function CreateWorkflowSchemaTask(ByVal workflowSchemaTaskID As Integer) As WorkflowSchemaTask
        Dim newWorkflowSchemaTask As WorkflowSchemaTask = New WorkflowSchemaTask()
        newWorkflowSchemaTask.WorkflowSchemaTaskID = workflowSchemaTaskID
        Return newWorkflowSchemaTask
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property WorkflowSchemaTaskID() As Integer
        Get
            Return Me._WorkflowSchemaTaskID
        End Get
        Set
            If (Me._WorkflowSchemaTaskID <> value) Then
                Me.ReportPropertyChanging("WorkflowSchemaTaskID")
                Me._WorkflowSchemaTaskID = StructuralObject.SetValidValue(value, "WorkflowSchemaTaskID")
                Me.ReportPropertyChanged("WorkflowSchemaTaskID")
            End If
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SchemaID() As Nullable(Of Integer)
        Get
            Return Me._SchemaID
        End Get
        Set
            Me.ReportPropertyChanging("SchemaID")
            Me._SchemaID = StructuralObject.SetValidValue(value, "SchemaID")
            Me.ReportPropertyChanged("SchemaID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TaskID() As Nullable(Of Integer)
        Get
            Return Me._TaskID
        End Get
        Set
            Me.ReportPropertyChanging("TaskID")
            Me._TaskID = StructuralObject.SetValidValue(value, "TaskID")
            Me.ReportPropertyChanged("TaskID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TaskOrder() As Nullable(Of Integer)
        Get
            Return Me._TaskOrder
        End Get
        Set
            Me.ReportPropertyChanging("TaskOrder")
            Me._TaskOrder = StructuralObject.SetValidValue(value, "TaskOrder")
            Me.ReportPropertyChanged("TaskOrder")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property DueInHours() As Nullable(Of Integer)
        Get
            Return Me._DueInHours
        End Get
        Set
            Me.ReportPropertyChanging("DueInHours")
            Me._DueInHours = StructuralObject.SetValidValue(value, "DueInHours")
            Me.ReportPropertyChanged("DueInHours")
        End Set
    End Property
    
    #End Region
    
End Class
