Option Strict On
Option Explicit On

Imports System
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="User"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class User
    Inherits EntityObject
    
    Private _UserID As Integer
    
    Private _UserName As String
    
    Private _FullName As String
    
    Private _Password As String
    
    Private _CashDrawerID As Nullable(Of Integer)
    
    Private _Active As Nullable(Of Boolean)
    
    Private _Internal As Nullable(Of Boolean)
    
    Private _RequireReceiptLogin As Nullable(Of Boolean)
    
    Private _WorkflowEnabled As Nullable(Of Boolean)
    
    Private _LockDeptFilter As Nullable(Of Boolean)
    
    Private _Title As String
    
    Private _SystemUser As Nullable(Of Boolean)
    
    Private _TrackPrinting As Nullable(Of Boolean)
    
    Private _PublicPrinting As Boolean
    
    Private _EmailSignature As String
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new User object.
    '''</summary>
    '''<param name="userID">Initial value of the UserID property.</param>
    '''<param name="publicPrinting">Initial value of the PublicPrinting property.</param>
    Public Shared Function CreateUser(ByVal userID As Integer, ByVal publicPrinting As Boolean) As User
        Dim newUser As User = New User()
        newUser.UserID = userID
        newUser.PublicPrinting = publicPrinting
        Return newUser
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set
            If (Me._UserID <> value) Then
                Me.ReportPropertyChanging("UserID")
                Me._UserID = StructuralObject.SetValidValue(value, "UserID")
                Me.ReportPropertyChanged("UserID")
            End If
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            Me.ReportPropertyChanging("UserName")
            Me._UserName = StructuralObject.SetValidValue(value, true, "UserName")
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property FullName() As String
        Get
            Return Me._FullName
        End Get
        Set
            Me.ReportPropertyChanging("FullName")
            Me._FullName = StructuralObject.SetValidValue(value, true, "FullName")
            Me.ReportPropertyChanged("FullName")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set
            Me.ReportPropertyChanging("Password")
            Me._Password = StructuralObject.SetValidValue(value, true, "Password")
            Me.ReportPropertyChanged("Password")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CashDrawerID() As Nullable(Of Integer)
        Get
            Return Me._CashDrawerID
        End Get
        Set
            Me.ReportPropertyChanging("CashDrawerID")
            Me._CashDrawerID = StructuralObject.SetValidValue(value, "CashDrawerID")
            Me.ReportPropertyChanged("CashDrawerID")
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
    Public Property Internal() As Nullable(Of Boolean)
        Get
            Return Me._Internal
        End Get
        Set
            Me.ReportPropertyChanging("Internal")
            Me._Internal = StructuralObject.SetValidValue(value, "Internal")
            Me.ReportPropertyChanged("Internal")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RequireReceiptLogin() As Nullable(Of Boolean)
        Get
            Return Me._RequireReceiptLogin
        End Get
        Set
            Me.ReportPropertyChanging("RequireReceiptLogin")
            Me._RequireReceiptLogin = StructuralObject.SetValidValue(value, "RequireReceiptLogin")
            Me.ReportPropertyChanged("RequireReceiptLogin")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property WorkflowEnabled() As Nullable(Of Boolean)
        Get
            Return Me._WorkflowEnabled
        End Get
        Set
            Me.ReportPropertyChanging("WorkflowEnabled")
            Me._WorkflowEnabled = StructuralObject.SetValidValue(value, "WorkflowEnabled")
            Me.ReportPropertyChanged("WorkflowEnabled")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LockDeptFilter() As Nullable(Of Boolean)
        Get
            Return Me._LockDeptFilter
        End Get
        Set
            Me.ReportPropertyChanging("LockDeptFilter")
            Me._LockDeptFilter = StructuralObject.SetValidValue(value, "LockDeptFilter")
            Me.ReportPropertyChanged("LockDeptFilter")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Title() As String
        Get
            Return Me._Title
        End Get
        Set
            Me.ReportPropertyChanging("Title")
            Me._Title = StructuralObject.SetValidValue(value, true, "Title")
            Me.ReportPropertyChanged("Title")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SystemUser() As Nullable(Of Boolean)
        Get
            Return Me._SystemUser
        End Get
        Set
            Me.ReportPropertyChanging("SystemUser")
            Me._SystemUser = StructuralObject.SetValidValue(value, "SystemUser")
            Me.ReportPropertyChanged("SystemUser")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TrackPrinting() As Nullable(Of Boolean)
        Get
            Return Me._TrackPrinting
        End Get
        Set
            Me.ReportPropertyChanging("TrackPrinting")
            Me._TrackPrinting = StructuralObject.SetValidValue(value, "TrackPrinting")
            Me.ReportPropertyChanged("TrackPrinting")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property PublicPrinting() As Boolean
        Get
            Return Me._PublicPrinting
        End Get
        Set
            Me.ReportPropertyChanging("PublicPrinting")
            Me._PublicPrinting = StructuralObject.SetValidValue(value, "PublicPrinting")
            Me.ReportPropertyChanged("PublicPrinting")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property EmailSignature() As String
        Get
            Return Me._EmailSignature
        End Get
        Set
            Me.ReportPropertyChanging("EmailSignature")
            Me._EmailSignature = StructuralObject.SetValidValue(value, true, "EmailSignature")
            Me.ReportPropertyChanged("EmailSignature")
        End Set
    End Property
    
    #End Region
    
End Class
