' Defines an Entity Framework entity that links a package ID to a document ID and a document
' sequence, keyed by ePackageDocumentID. It derives from EntityObject, so each setter reports its
' change to the inherited change tracking and raises property-change events. The shared factory
' builds a detached instance by running each required value through those same setters. The
' attributes map the class and its four non-nullable integer properties to the ePackageDocument
' type in the eRecordingModel namespace, so renaming either side breaks the mapping.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageDocument")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageDocument
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageDocument object.
    ''' </summary>
    ''' <param name="ePackageDocumentID">Initial value of the ePackageDocumentID property.</param>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="docID">Initial value of the DocID property.</param>
    ''' <param name="documentSequence">Initial value of the DocumentSequence property.</param>
    Public Shared Function CreateePackageDocument(ByVal ePackageDocumentID As Integer, ByVal ePackageID As Integer, ByVal docID As Integer, ByVal documentSequence As Integer) As ePackageDocument
        ' The factory assigns through the public setters rather than the fields, so hooks and
        ' change reports run for each value. A new instance starts with 0 in every field, so
        ' CreateePackageDocument(0, 5, 9, 1) finds the key unchanged and reports nothing for it.
        ' The other three setters report even when the value they receive is 0.
        Dim ePackageDocument As New ePackageDocument()
        ePackageDocument.ePackageDocumentID = ePackageDocumentID
        ePackageDocument.ePackageID = ePackageID
        ePackageDocument.DocID = docID
        ePackageDocument.DocumentSequence = documentSequence
        Return ePackageDocument
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ePackageDocumentID() As Integer
        Get
            Return _ePackageDocumentID
        End Get
        Set(ByVal value As Integer)
            ' Only the key setter compares first, so assigning the current key returns at once
            ' with no hooks or events. Entity Framework refuses key changes on entities it tracks
            ' in a state other than Added, so set the key before attaching.
            If (_ePackageDocumentID <> value) Then
                ' The Changing hook sees the proposed value before the tracker is told. With the
                ' empty partial body it has no effect unless the class supplies an implementing
                ' Sub.
                OnePackageDocumentIDChanging(value)
                ReportPropertyChanging("ePackageDocumentID")
                ' For an Integer, SetValidValue returns the value unchanged, so every property
                ' stores through the same helper.
                _ePackageDocumentID = StructuralObject.SetValidValue(value, "ePackageDocumentID")
                ' This call must follow the field write and pair with the earlier
                ' ReportPropertyChanging. Entity Framework throws if Changed is reported for a
                ' member without a preceding Changing.
                ReportPropertyChanged("ePackageDocumentID")
                OnePackageDocumentIDChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing store for the key, read directly by the getter and written only inside the guarded
    ''' setter sequence.
    ''' </summary>
    Private _ePackageDocumentID As Integer
    Partial Private Sub OnePackageDocumentIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnePackageDocumentIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ePackageID() As Integer
        Get
            Return _ePackageID
        End Get
        Set(ByVal value As Integer)
            ' Non-key setters have no equality guard, so assigning the same package ID again still
            ' runs both hooks and raises PropertyChanging and PropertyChanged.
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
    Public Property DocID() As Integer
        Get
            Return _DocID
        End Get
        Set(ByVal value As Integer)
            OnDocIDChanging(value)
            ReportPropertyChanging("DocID")
            _DocID = StructuralObject.SetValidValue(value, "DocID")
            ReportPropertyChanged("DocID")
            OnDocIDChanged()
        End Set
    End Property
    Private _DocID As Integer
    Partial Private Sub OnDocIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnDocIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property DocumentSequence() As Integer
        Get
            Return _DocumentSequence
        End Get
        Set(ByVal value As Integer)
            ' DocumentSequence is a non-nullable Integer, so an instance made with New holds 0
            ' until it is assigned. This class does not check its range or its uniqueness within a
            ' package.
            OnDocumentSequenceChanging(value)
            ReportPropertyChanging("DocumentSequence")
            _DocumentSequence = StructuralObject.SetValidValue(value, "DocumentSequence")
            ReportPropertyChanged("DocumentSequence")
            OnDocumentSequenceChanged()
        End Set
    End Property
    Private _DocumentSequence As Integer
    Partial Private Sub OnDocumentSequenceChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnDocumentSequenceChanged()
    End Sub

#End Region

End Class
