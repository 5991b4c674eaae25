Option Strict On
Option Explicit On

Imports System
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Transaction"),  _
 Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class Transaction
    Inherits EntityObject
    
    Private _TransactionID As Integer
    
    Private _ReceiptID As Nullable(Of Integer)
    
    Private _ReceiptItemID As Nullable(Of Integer)
    
    Private _AccountID As Nullable(Of Integer)
    
    Private _DocumentID As Nullable(Of Integer)
    
    Private _FeeItemID As Nullable(Of Integer)
    
    Private _RefTransID As Nullable(Of Integer)
    
    Private _POAReceiptID As Nullable(Of Integer)
    
    Private _Amount As Nullable(Of Decimal)
    
    Private _PaymentReference As String
    
    Private _PaymentType As String
    
    Private _TransactionType As String
    
    Private _Void As Nullable(Of Boolean)
    
    Private _ReceiptVoid As Nullable(Of Boolean)
    
    Private _CreatedDateStamp As Nullable(Of Date)
    
    Private _AffectsCash As Boolean
    
    Private _Private As Boolean
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new Transaction object.
    '''</summary>
    '''<param name="transactionID">Initial value of the TransactionID property.</param>
    '''<param name="affectsCash">Initial value of the AffectsCash property.</param>
    '''<param name="private">Initial value of the Private property.</param>
    Public Shared Function CreateTransaction(ByVal transactionID As Integer, ByVal affectsCash As Boolean, ByVal [private] As Boolean) As Transaction
        Dim newTransaction As Transaction = New Transaction()
        newTransaction.TransactionID = transactionID
        newTransaction.AffectsCash = affectsCash
        newTransaction.Private = [private]
        Return newTransaction
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property TransactionID() As Integer
        Get
            Return Me._TransactionID
        End Get
        Set
            If (Me._TransactionID <> value) Then
                Me.ReportPropertyChanging("TransactionID")
                Me._TransactionID = StructuralObject.SetValidValue(value, "TransactionID")
                Me.ReportPropertyChanged("TransactionID")
            End If
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ReceiptID() As Nullable(Of Integer)
        Get
            Return Me._ReceiptID
        End Get
        Set
            Me.ReportPropertyChanging("ReceiptID")
            Me._ReceiptID = StructuralObject.SetValidValue(value, "ReceiptID")
            Me.ReportPropertyChanged("ReceiptID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ReceiptItemID() As Nullable(Of Integer)
        Get
            Return Me._ReceiptItemID
        End Get
        Set
            Me.ReportPropertyChanging("ReceiptItemID")
            Me._ReceiptItemID = StructuralObject.SetValidValue(value, "ReceiptItemID")
            Me.ReportPropertyChanged("ReceiptItemID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property AccountID() As Nullable(Of Integer)
        Get
            Return Me._AccountID
        End Get
        Set
            Me.ReportPropertyChanging("AccountID")
            Me._AccountID = StructuralObject.SetValidValue(value, "AccountID")
            Me.ReportPropertyChanged("AccountID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property DocumentID() As Nullable(Of Integer)
        Get
            Return Me._DocumentID
        End Get
        Set
            Me.ReportPropertyChanging("DocumentID")
            Me._DocumentID = StructuralObject.SetValidValue(value, "DocumentID")
            Me.ReportPropertyChanged("DocumentID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property FeeItemID() As Nullable(Of Integer)
        Get
            Return Me._FeeItemID
        End Get
        Set
            Me.ReportPropertyChanging("FeeItemID")
            Me._FeeItemID = StructuralObject.SetValidValue(value, "FeeItemID")
            Me.ReportPropertyChanged("FeeItemID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property RefTransID() As Nullable(Of Integer)
        Get
            Return Me._RefTransID
        End Get
        Set
            Me.ReportPropertyChanging("RefTransID")
            Me._RefTransID = StructuralObject.SetValidValue(value, "RefTransID")
            Me.ReportPropertyChanged("RefTransID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property POAReceiptID() As Nullable(Of Integer)
        Get
            Return Me._POAReceiptID
        End Get
        Set
            Me.ReportPropertyChanging("POAReceiptID")
            Me._POAReceiptID = StructuralObject.SetValidValue(value, "POAReceiptID")
            Me.ReportPropertyChanged("POAReceiptID")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Amount() As Nullable(Of Decimal)
        Get
            Return Me._Amount
        End Get
        Set
            Me.ReportPropertyChanging("Amount")
            Me._Amount = StructuralObject.SetValidValue(value, "Amount")
            Me.ReportPropertyChanged("Amount")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PaymentReference() As String
        Get
            Return Me._PaymentReference
        End Get
        Set
            Me.ReportPropertyChanging("PaymentReference")
            Me._PaymentReference = StructuralObject.SetValidValue(value, true, "PaymentReference")
            Me.ReportPropertyChanged("PaymentReference")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PaymentType() As String
        Get
            Return Me._PaymentType
        End Get
        Set
            Me.ReportPropertyChanging("PaymentType")
            Me._PaymentType = StructuralObject.SetValidValue(value, true, "PaymentType")
            Me.ReportPropertyChanged("PaymentType")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property TransactionType() As String
        Get
            Return Me._TransactionType
        End Get
        Set
            Me.ReportPropertyChanging("TransactionType")
            Me._TransactionType = StructuralObject.SetValidValue(value, true, "TransactionType")
            Me.ReportPropertyChanged("TransactionType")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Void() As Nullable(Of Boolean)
        Get
            Return Me._Void
        End Get
        Set
            Me.ReportPropertyChanging("Void")
            Me._Void = StructuralObject.SetValidValue(value, "Void")
            Me.ReportPropertyChanged("Void")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ReceiptVoid() As Nullable(Of Boolean)
        Get
            Return Me._ReceiptVoid
        End Get
        Set
            Me.ReportPropertyChanging("ReceiptVoid")
            Me._ReceiptVoid = StructuralObject.SetValidValue(value, "ReceiptVoid")
            Me.ReportPropertyChanged("ReceiptVoid")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CreatedDateStamp() As Nullable(Of Date)
        Get
            Return Me._CreatedDateStamp
        End Get
        Set
            Me.ReportPropertyChanging("CreatedDateStamp")
            Me._CreatedDateStamp = StructuralObject.SetValidValue(value, "CreatedDateStamp")
            Me.ReportPropertyChanged("CreatedDateStamp")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property AffectsCash() As Boolean
        Get
            Return Me._AffectsCash
        End Get
        Set
            Me.ReportPropertyChanging("AffectsCash")
            Me._AffectsCash = StructuralObject.SetValidValue(value, "AffectsCash")
            Me.ReportPropertyChanged("AffectsCash")
        End Set
    End Property
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property [Private]() As Boolean
        Get
            Return Me._Private
        End Get
        Set
            Me.ReportPropertyChanging("Private")
            Me._Private = StructuralObject.SetValidValue(value, "Private")
            Me.ReportPropertyChanged("Private")
        End Set
    End Property
    
    #End Region
    
End Class
