Option Strict On
Option Explicit On

Imports System
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="WorkflowStep"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class WorkflowStep
    Inherits EntityObject
    
    Private _ID As Integer
    
    Private _Name As String
    
    Private _Instance As String
    
    Private _Description As String
    
    Private _Active As Nullable(Of Boolean)
    
    Private _Sort As Nullable(Of Integer)
    
    Private _IsUserDefined As Boolean
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new WorkflowStep object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="name">Initial value of the Name property.</param>
    '''<param name="isUserDefined">Initial value of the IsUserDefined property.</param>
    Public Shared Function CreateWorkflowStep(ByVal id As Integer, ByVal name As String, ByVal isUserDefined As Boolean) As WorkflowStep
        Dim newWorkflowStep As WorkflowStep = New WorkflowStep()
        newWorkflowStep.ID = id
        newWorkflowStep.Name = name
        newWorkflowStep.IsUserDefined = isUserDefined
        Return newWorkflowStep
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, false, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Instance() As String
        Get
            Return Me._Instance
        End Get
        Set
            Me.ReportPropertyChanging("Instance")
            Me._Instance = StructuralObject.SetValidValue(value, true, "Instance")
            Me.ReportPropertyChanged("Instance")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            Me.ReportPropertyChanging("Description")
            Me._Description = StructuralObject.SetValidValue(value, true, "Description")
            Me.ReportPropertyChanged("Description")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Active() As Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value, "Active")
            Me.ReportPropertyChanged("Active")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Sort() As Nullable(Of Integer)
        Get
            Return Me._Sort
        End Get
        Set
            Me.ReportPropertyChanging("Sort")
            Me._Sort = StructuralObject.SetValidValue(value, "Sort")
            Me.ReportPropertyChanged("Sort")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property IsUserDefined() As Boolean
        Get
            Return Me._IsUserDefined
        End Get
        Set
            Me.ReportPropertyChanging("IsUserDefined")
            Me._IsUserDefined = StructuralObject.SetValidValue(value, "IsUserDefined")
            Me.ReportPropertyChanged("IsUserDefined")
        End Set
    End Property
    
    #End Region
    
End Class
