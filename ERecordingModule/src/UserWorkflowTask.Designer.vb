Option Strict On
Option Explicit On

Imports System
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="UserWorkflowTask"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class UserWorkflowTask
    Inherits EntityObject
    
    Private _UserWorkflowTaskID As Integer
    
    Private _UserID As Nullable(Of Integer)
    
    Private _TaskID As Nullable(Of Integer)
    
    Private _DefaultView As Nullable(Of Boolean)
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new UserWorkflowTask object.
    '''</summary>
    '''<param name="userWorkflowTaskID">Initial value of the UserWorkflowTaskID property.</param>
    Public Shared Function CreateUserWorkflowTask(ByVal userWorkflowTaskID As Integer) As UserWorkflowTask
        Dim newUserWorkflowTask As UserWorkflowTask = New UserWorkflowTask()
        newUserWorkflowTask.UserWorkflowTaskID = userWorkflowTaskID
        Return newUserWorkflowTask
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property UserWorkflowTaskID() As Integer
        Get
            Return Me._UserWorkflowTaskID
        End Get
        Set
            If (Me._UserWorkflowTaskID <> value) Then
                Me.ReportPropertyChanging("UserWorkflowTaskID")
                Me._UserWorkflowTaskID = StructuralObject.SetValidValue(value, "UserWorkflowTaskID")
                Me.ReportPropertyChanged("UserWorkflowTaskID")
            End If
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property UserID() As Nullable(Of Integer)
        Get
            Return Me._UserID
        End Get
        Set
            Me.ReportPropertyChanging("UserID")
            Me._UserID = StructuralObject.SetValidValue(value, "UserID")
            Me.ReportPropertyChanged("UserID")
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
    Public Property DefaultView() As Nullable(Of Boolean)
        Get
            Return Me._DefaultView
        End Get
        Set
            Me.ReportPropertyChanging("DefaultView")
            Me._DefaultView = StructuralObject.SetValidValue(value, "DefaultView")
            Me.ReportPropertyChanged("DefaultView")
        End Set
    End Property
    
    #End Region
    
End Class
