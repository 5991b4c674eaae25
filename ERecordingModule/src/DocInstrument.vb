' Defines the eRecordingModel DocInstrument entity, which holds a DocID and an InstrumentID
' together with book and page references, a primary flag and a VolCert string. Setters report each
' change to the inherited EntityObject tracking before and after writing the field, and the key
' setter skips unchanged values. Book and Page are non-nullable strings, so CreateDocInstrument
' takes them along with the key, and Nothing for either is rejected.
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization

<Serializable()>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="DocInstrument")>
<DataContractAttribute(IsReference:=True)>
Public Class DocInstrument
    Inherits System.Data.Entity.Core.Objects.DataClasses.EntityObject

#Region "Primitive Properties"

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property DocInstrumentID As Integer
        Get
            Return _DocInstrumentID
        End Get
        Set(ByVal value As Integer)
            ' The equality guard lets assigning the current key pass without notifications, so the
            ' key is not reported as changed. The other setters here report on every assignment.
            If _DocInstrumentID <> value Then
                ReportPropertyChanging("DocInstrumentID")
                _DocInstrumentID = StructuralObject.SetValidValue(value, "DocInstrumentID")
                ReportPropertyChanged("DocInstrumentID")
            End If
        End Set
    End Property
    Private _DocInstrumentID As Integer

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocID As Global.System.Nullable(Of Integer)
        Get
            Return _DocID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            ' DocID and InstrumentID are plain nullable Integers. The class declares no navigation
            ' properties, and the entity itself does not check that either value refers to an
            ' existing row.
            ReportPropertyChanging("DocID")
            _DocID = StructuralObject.SetValidValue(value, "DocID")
            ReportPropertyChanged("DocID")
        End Set
    End Property
    Private _DocID As Global.System.Nullable(Of Integer)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property InstrumentID As Global.System.Nullable(Of Integer)
        Get
            Return _InstrumentID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Integer))
            ReportPropertyChanging("InstrumentID")
            _InstrumentID = StructuralObject.SetValidValue(value, "InstrumentID")
            ReportPropertyChanged("InstrumentID")
        End Set
    End Property
    Private _InstrumentID As Global.System.Nullable(Of Integer)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Book As String
        Get
            Return _Book
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Book")
            ' False matches IsNullable:=False, so assigning Nothing makes SetValidValue throw a
            ' ConstraintException after ReportPropertyChanging has already run, and the field
            ' keeps its old value. Empty strings are accepted.
            _Book = StructuralObject.SetValidValue(value, False, "Book")
            ReportPropertyChanged("Book")
        End Set
    End Property
    Private _Book As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Page As String
        Get
            Return _Page
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Page")
            ' Page follows the same rule as Book: Nothing is rejected, but an empty or whitespace
            ' string is stored, so required means non-null rather than non-blank.
            _Page = StructuralObject.SetValidValue(value, False, "Page")
            ReportPropertyChanged("Page")
        End Set
    End Property
    Private _Page As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property IsPrimary As Global.System.Nullable(Of Boolean)
        Get
            Return _IsPrimary
        End Get
        Set(ByVal value As Global.System.Nullable(Of Boolean))
            ' Nothing, True and False can all be stored. The entity does not check how many rows
            ' for one DocID have IsPrimary True.
            ReportPropertyChanging("IsPrimary")
            _IsPrimary = StructuralObject.SetValidValue(value, "IsPrimary")
            ReportPropertyChanged("IsPrimary")
        End Set
    End Property
    Private _IsPrimary As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property VolCert As String
        Get
            Return _VolCert
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("VolCert")
            ' Unlike Book and Page, VolCert passes True, so Nothing is allowed.
            _VolCert = StructuralObject.SetValidValue(value, True, "VolCert")
            ReportPropertyChanged("VolCert")
        End Set
    End Property
    Private _VolCert As String

#End Region

    ''' <summary>
    ''' Builds an unattached DocInstrument with the three values the model requires. For example,
    ''' CreateDocInstrument(5, "12", "34") gives key 5, Book "12", Page "34", and Nothing for DocID,
    ''' InstrumentID, IsPrimary and VolCert. Passing Nothing for book or page throws from the
    ''' property setter before any object is returned.
    ''' </summary>
    Public Shared Function CreateDocInstrument(ByVal docInstrumentID As Integer, ByVal book As String, ByVal page As String) As DocInstrument
        Dim d As New DocInstrument()
        d.DocInstrumentID = docInstrumentID
        d.Book = book
        d.Page = page
        Return d
    End Function
End Class
