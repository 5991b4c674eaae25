' Defines an Entity Framework entity that links a package to a rejection reason ID, with optional
' free text and an optional document sequence, keyed by ID. The factory takes the three required
' integers, and the text and sequence start as Nothing. Its eRejectionReasonID holds the same kind
' of integer that keys eRejectionReason, but this class declares no relationship, so nothing here
' checks that they match. Each setter follows the same sequence: hook, ReportPropertyChanging,
' validated write, ReportPropertyChanged, hook.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageRejections")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageRejections
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageRejections object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="eRejectionReasonID">Initial value of the eRejectionReasonID property.</param>
    Public Shared Function CreateePackageRejections(ByVal id As Integer, ByVal ePackageID As Integer, ByVal eRejectionReasonID As Integer) As ePackageRejections
        ' Three assignments, of which only the ID one can skip notification. With id = 0 it does,
        ' while ePackageID and eRejectionReasonID always report.
        Dim ePackageRejections As New ePackageRejections()
        ePackageRejections.ID = id
        ePackageRejections.ePackageID = ePackageID
        ePackageRejections.eRejectionReasonID = eRejectionReasonID
        Return ePackageRejections
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            ' An equal key returns without hooks or reports, and keys change only through this
            ' guarded path.
            If (_ID <> value) Then
                OnIDChanging(value)
                ReportPropertyChanging("ID")
                _ID = StructuralObject.SetValidValue(value, "ID")
                ReportPropertyChanged("ID")
                OnIDChanged()
            End If
        End Set
    End Property
    Private _ID As Integer
    Partial Private Sub OnIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ePackageID() As Integer
        Get
            ' A required Integer, so several rejection rows may share one package ID. This class
            ' imposes no limit on how many.
            Return _ePackageID
        End Get
        Set(ByVal value As Integer)
            OnePackageIDChanging(value)
            ReportPropertyChanging("ePackageID")
            _ePackageID = StructuralObject.SetValidValue(value, "ePackageID")
            ReportPropertyChanged("ePackageID")
            OnePackageIDChanged()
        End Set
    End Property
    Private _ePackageID As Integer
    Partial Private Sub OnePackageIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnePackageIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property eRejectionReasonID() As Integer
        Get
            ' Returns the stored reason key. The reason text lives on eRejectionReason and is not
            ' loaded or cached here.
            Return _eRejectionReasonID
        End Get
        Set(ByVal value As Integer)
            ' Runs the full notification sequence even when the new reason ID equals the old one.
            OneRejectionReasonIDChanging(value)
            ReportPropertyChanging("eRejectionReasonID")
            _eRejectionReasonID = StructuralObject.SetValidValue(value, "eRejectionReasonID")
            ReportPropertyChanged("eRejectionReasonID")
            OneRejectionReasonIDChanged()
        End Set
    End Property
    Private _eRejectionReasonID As Integer
    Partial Private Sub OneRejectionReasonIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OneRejectionReasonIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property eRejectionText() As String
        Get
            Return _eRejectionText
        End Get
        Set(ByVal value As String)
            ' Nothing and an empty string are both accepted and kept distinct, because the True
            ' flag disables the null check.
            OneRejectionTextChanging(value)
            ReportPropertyChanging("eRejectionText")
            _eRejectionText = StructuralObject.SetValidValue(value, True, "eRejectionText")
            ReportPropertyChanged("eRejectionText")
            OneRejectionTextChanged()
        End Set
    End Property
    Private _eRejectionText As String
    Partial Private Sub OneRejectionTextChanging(ByVal value As String)
    End Sub
    Partial Private Sub OneRejectionTextChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocumentSequence() As Nullable(Of Integer)
        Get
            ' DocumentSequence is nullable here but a required Integer on ePackageDocument and
            ' ePackageImage. Comparing 3 with Nothing yields Nothing, which an If treats as False,
            ' so test HasValue when joining.
            Return _DocumentSequence
        End Get
        Set(ByVal value As Nullable(Of Integer))
            OnDocumentSequenceChanging(value)
            ReportPropertyChanging("DocumentSequence")
            _DocumentSequence = StructuralObject.SetValidValue(value, "DocumentSequence")
            ReportPropertyChanged("DocumentSequence")
            OnDocumentSequenceChanged()
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing unless assigned, because the factory does not set it.
    ''' </summary>
    Private _DocumentSequence As Nullable(Of Integer)
    Partial Private Sub OnDocumentSequenceChanging(ByVal value As Nullable(Of Integer))
    End Sub
    Partial Private Sub OnDocumentSequenceChanged()
    End Sub

#End Region

End Class
