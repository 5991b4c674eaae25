' Defines an Entity Framework lookup entity for rejection reasons: an integer key, optional reason
' text, an optional sort order and an optional active flag. The factory sets only the key.
' SortOrder and Active are plain stored values, and no ordering or filtering happens in this
' class.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="eRejectionReason")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class eRejectionReason
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new eRejectionReason object.
    ''' </summary>
    ''' <param name="eRejectionReasonID">Initial value of the eRejectionReasonID property.</param>
    Public Shared Function CreateeRejectionReason(ByVal eRejectionReasonID As Integer) As eRejectionReason
        ' Only the key is passed. Reason, SortOrder and Active stay Nothing until assigned.
        Dim eRejectionReason As New eRejectionReason()
        eRejectionReason.eRejectionReasonID = eRejectionReasonID
        Return eRejectionReason
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property eRejectionReasonID() As Integer
        Get
            Return _eRejectionReasonID
        End Get
        Set(ByVal value As Integer)
            ' An equal key skips the whole sequence, so creating with eRejectionReasonID = 0
            ' reports nothing.
            If (_eRejectionReasonID <> value) Then
                OneRejectionReasonIDChanging(value)
                ReportPropertyChanging("eRejectionReasonID")
                _eRejectionReasonID = StructuralObject.SetValidValue(value, "eRejectionReasonID")
                ReportPropertyChanged("eRejectionReasonID")
                OneRejectionReasonIDChanged()
            End If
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
    Public Property Reason() As String
        Get
            ' Nullable text returned exactly as stored, with no trimming or defaulting.
            Return _Reason
        End Get
        Set(ByVal value As String)
            OnReasonChanging(value)
            ReportPropertyChanging("Reason")
            _Reason = StructuralObject.SetValidValue(value, True, "Reason")
            ReportPropertyChanged("Reason")
            OnReasonChanged()
        End Set
    End Property
    Private _Reason As String
    Partial Private Sub OnReasonChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnReasonChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property SortOrder() As Nullable(Of Integer)
        Get
            ' Nothing when unset. In LINQ to Objects the default Nullable comparer sorts Nothing
            ' before any number, so reasons without a sort order come first in ascending order.
            Return _SortOrder
        End Get
        Set(ByVal value As Nullable(Of Integer))
            OnSortOrderChanging(value)
            ReportPropertyChanging("SortOrder")
            ' There is no uniqueness check, so two reasons may share one SortOrder and their
            ' relative order is left to the query.
            _SortOrder = StructuralObject.SetValidValue(value, "SortOrder")
            ReportPropertyChanged("SortOrder")
            OnSortOrderChanged()
        End Set
    End Property
    Private _SortOrder As Nullable(Of Integer)
    Partial Private Sub OnSortOrderChanging(ByVal value As Nullable(Of Integer))
    End Sub
    Partial Private Sub OnSortOrderChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Active() As Nullable(Of Boolean)
        Get
            ' Tri-state flag. Code that treats Nothing as inactive can use GetValueOrDefault(),
            ' which returns False for Nothing.
            Return _Active
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            OnActiveChanging(value)
            ReportPropertyChanging("Active")
            ' Nothing, True and False are all stored as given.
            _Active = StructuralObject.SetValidValue(value, "Active")
            ReportPropertyChanged("Active")
            OnActiveChanged()
        End Set
    End Property
    Private _Active As Nullable(Of Boolean)
    Partial Private Sub OnActiveChanging(ByVal value As Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnActiveChanged()
    End Sub

#End Region

End Class
