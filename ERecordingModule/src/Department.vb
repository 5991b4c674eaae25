' Defines an Entity Framework entity for the eRecordingModel Department type. It holds a
' department's key, name and code fields, its document-number settings, export flags and
' search-display options. Each property setter wraps its field write between
' ReportPropertyChanging and ReportPropertyChanged, so the inherited EntityObject change tracking
' sees the old value first and then marks the property modified. CreateDepartment is the factory
' that fills the only two non-nullable scalars, the key and the yearly-reset flag, and leaves
' every other property as Nothing. The Serializable and data-contract attributes let the class go
' through both runtime serialization and DataContractSerializer.
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' IsReference:=True makes DataContractSerializer write each instance once and refer back to it by
''' id. Shared or cyclic references therefore survive a round trip instead of being duplicated, and
''' each DataMember property below belongs to that contract.
''' </summary>
<Serializable()>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Department")>
<DataContractAttribute(IsReference:=True)>
Public Class Department
    Inherits EntityObject

    ''' <summary>
    ''' Builds a new, unattached Department with only the members that cannot be null set; callers
    ''' fill the name, numbering and export settings afterwards through the properties. For example,
    ''' CreateDepartment(7, True) gives DeptID 7, ResetNextAvailableDocumentNumberYearly True, and
    ''' Nothing in every nullable property.
    ''' </summary>
    Public Shared Function CreateDepartment(ByVal deptID As Integer, ByVal resetNextAvailableDocumentNumberYearly As Boolean) As Department
        Dim d As Department = New Department()
        ' Inside this function deptID names the parameter, not the property. On a fresh object
        ' _DeptID is 0, so passing 0 skips the setter body through its equality guard, and the
        ' result is the same.
        d.DeptID = deptID
        ' The yearly-reset flag is one of the two properties marked IsNullable:=False, which is
        ' why the factory takes it as a parameter. Without this line the field would keep the
        ' Boolean default False.
        d.ResetNextAvailableDocumentNumberYearly = resetNextAvailableDocumentNumberYearly
        Return d
    End Function

#Region "Primitive Properties"

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property DeptID() As Integer
        Get
            Return _DeptID
        End Get
        Set
            ' Only a real change reaches the notifications, so assigning the current key value
            ' leaves the key unreported as modified. Every other setter in this class reports on
            ' each assignment.
            If (_DeptID <> Value) Then
                ' Changing must come before the field write so the tracker can capture the
                ' original value. Reversing the order would let the new value be seen as the
                ' original.
                ReportPropertyChanging("DeptID")
                ' For an Integer, SetValidValue has no null to reject and returns the value as
                ' given, so any Integer, including 0 or a negative number, is stored.
                _DeptID = StructuralObject.SetValidValue(Value, "DeptID")
                ReportPropertyChanged("DeptID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field of the entity key. It stays 0 until assigned, and on a new instance that 0 is
    ''' what the guard above compares against.
    ''' </summary>
    Private _DeptID As Integer

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DeptName() As String
        Get
            Return _DeptName
        End Get
        Set
            ' Unlike DeptID, this setter has no equality check, so assigning the same name still
            ' raises both notifications. On a tracked entity that marks DeptName modified, which
            ' includes it in the next update.
            ReportPropertyChanging("DeptName")
            ' The True argument matches IsNullable:=True, so Nothing is accepted and stored as is.
            ' Empty strings also pass through unchanged.
            _DeptName = StructuralObject.SetValidValue(value, True, "DeptName")
            ReportPropertyChanged("DeptName")
        End Set
    End Property
    Private _DeptName As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property UseAutoNumber() As Global.System.Nullable(Of Boolean)
        Get
            Return _UseAutoNumber
        End Get
        Set
            ' The flag has three states: Nothing, True and False are all distinct stored values.
            ' The setter does not turn Nothing into False, so readers decide how an unset value is
            ' treated.
            ReportPropertyChanging("UseAutoNumber")
            _UseAutoNumber = StructuralObject.SetValidValue(value, "UseAutoNumber")
            ReportPropertyChanged("UseAutoNumber")
        End Set
    End Property
    Private _UseAutoNumber As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocNumberPrefix() As String
        Get
            Return _DocNumberPrefix
        End Get
        Set
            ReportPropertyChanging("DocNumberPrefix")
            ' The string settings (prefix, format, mask) are stored verbatim. This layer checks no
            ' length, pattern, or consistency with DocNumberLength.
            _DocNumberPrefix = StructuralObject.SetValidValue(value, True, "DocNumberPrefix")
            ReportPropertyChanged("DocNumberPrefix")
        End Set
    End Property
    Private _DocNumberPrefix As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocNumberLength() As Global.System.Nullable(Of Integer)
        Get
            Return _DocNumberLength
        End Get
        Set
            ReportPropertyChanging("DocNumberLength")
            ' There is no range check, so a zero, negative or Nothing length is stored exactly as
            ' assigned.
            _DocNumberLength = StructuralObject.SetValidValue(value, "DocNumberLength")
            ReportPropertyChanged("DocNumberLength")
        End Set
    End Property
    Private _DocNumberLength As Global.System.Nullable(Of Integer)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property NextAvailNumber() As Global.System.Nullable(Of Integer)
        Get
            Return _NextAvailNumber
        End Get
        Set
            ReportPropertyChanging("NextAvailNumber")
            ' NextAvailNumber is a plain stored value. The entity neither increments it nor resets
            ' it, whatever ResetNextAvailableDocumentNumberYearly holds.
            _NextAvailNumber = StructuralObject.SetValidValue(value, "NextAvailNumber")
            ReportPropertyChanged("NextAvailNumber")
        End Set
    End Property
    Private _NextAvailNumber As Global.System.Nullable(Of Integer)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Active() As Global.System.Nullable(Of Boolean)
        Get
            Return _Active
        End Get
        Set
            ' Nothing is a valid third state beside True and False, and the setter does not
            ' replace it with a default.
            ReportPropertyChanging("Active")
            _Active = StructuralObject.SetValidValue(value, "Active")
            ReportPropertyChanged("Active")
        End Set
    End Property
    Private _Active As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ExportToNDRIN() As Global.System.Nullable(Of Boolean)
        Get
            Return _ExportToNDRIN
        End Get
        Set
            ' The two export flags are independent. ExportToNDRIN and ExportToiDoc can each be
            ' True, False or Nothing, and setting one never changes the other.
            ReportPropertyChanging("ExportToNDRIN")
            _ExportToNDRIN = StructuralObject.SetValidValue(value, "ExportToNDRIN")
            ReportPropertyChanged("ExportToNDRIN")
        End Set
    End Property
    Private _ExportToNDRIN As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocNumberFormat() As String
        Get
            Return _DocNumberFormat
        End Get
        Set
            ReportPropertyChanging("DocNumberFormat")
            ' Stored verbatim. The entity does not parse this format or check it against
            ' DocNumberMask or DocNumberPrefix.
            _DocNumberFormat = StructuralObject.SetValidValue(value, True, "DocNumberFormat")
            ReportPropertyChanged("DocNumberFormat")
        End Set
    End Property
    Private _DocNumberFormat As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocNumberMask() As String
        Get
            Return _DocNumberMask
        End Get
        Set
            ReportPropertyChanging("DocNumberMask")
            _DocNumberMask = StructuralObject.SetValidValue(value, True, "DocNumberMask")
            ReportPropertyChanged("DocNumberMask")
        End Set
    End Property
    Private _DocNumberMask As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DeptCode() As String
        Get
            Return _DeptCode
        End Get
        Set
            ReportPropertyChanging("DeptCode")
            ' DeptCode is nullable and not part of the key, so the entity allows Nothing or the
            ' same code on several departments. Only DeptID identifies an entity.
            _DeptCode = StructuralObject.SetValidValue(value, True, "DeptCode")
            ReportPropertyChanged("DeptCode")
        End Set
    End Property
    Private _DeptCode As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property OfficeName() As String
        Get
            Return _OfficeName
        End Get
        Set
            ReportPropertyChanging("OfficeName")
            ' Nullable free text with no length or content check in the setter.
            _OfficeName = StructuralObject.SetValidValue(value, True, "OfficeName")
            ReportPropertyChanged("OfficeName")
        End Set
    End Property
    Private _OfficeName As String

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ExportToiDoc() As Global.System.Nullable(Of Boolean)
        Get
            Return _ExportToiDoc
        End Get
        Set
            ReportPropertyChanging("ExportToiDoc")
            _ExportToiDoc = StructuralObject.SetValidValue(value, "ExportToiDoc")
            ReportPropertyChanged("ExportToiDoc")
        End Set
    End Property
    Private _ExportToiDoc As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property UseAutoNumberDirectIndex() As Global.System.Nullable(Of Boolean)
        Get
            Return _UseAutoNumberDirectIndex
        End Get
        Set
            ' Stored separately from UseAutoNumber. The setter does not relate the two, so any
            ' combination of values can be saved.
            ReportPropertyChanging("UseAutoNumberDirectIndex")
            _UseAutoNumberDirectIndex = StructuralObject.SetValidValue(value, "UseAutoNumberDirectIndex")
            ReportPropertyChanged("UseAutoNumberDirectIndex")
        End Set
    End Property
    Private _UseAutoNumberDirectIndex As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ShowValidatedDate() As Global.System.Nullable(Of Boolean)
        Get
            Return _ShowValidatedDate
        End Get
        Set
            ' The three ShowValidated flags are independent nullable Booleans, and none of these
            ' setters reads or adjusts DateValidatedOnSearch.
            ReportPropertyChanging("ShowValidatedDate")
            _ShowValidatedDate = StructuralObject.SetValidValue(value, "ShowValidatedDate")
            ReportPropertyChanged("ShowValidatedDate")
        End Set
    End Property
    Private _ShowValidatedDate As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ShowValidatedTodayOnSearch() As Global.System.Nullable(Of Boolean)
        Get
            Return _ShowValidatedTodayOnSearch
        End Get
        Set
            ReportPropertyChanging("ShowValidatedTodayOnSearch")
            _ShowValidatedTodayOnSearch = StructuralObject.SetValidValue(value, "ShowValidatedTodayOnSearch")
            ReportPropertyChanged("ShowValidatedTodayOnSearch")
        End Set
    End Property
    Private _ShowValidatedTodayOnSearch As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ShowOtherValidatedDateOnSearch() As Global.System.Nullable(Of Boolean)
        Get
            Return _ShowOtherValidatedDateOnSearch
        End Get
        Set
            ReportPropertyChanging("ShowOtherValidatedDateOnSearch")
            _ShowOtherValidatedDateOnSearch = StructuralObject.SetValidValue(value, "ShowOtherValidatedDateOnSearch")
            ReportPropertyChanged("ShowOtherValidatedDateOnSearch")
        End Set
    End Property
    Private _ShowOtherValidatedDateOnSearch As Global.System.Nullable(Of Boolean)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DateValidatedOnSearch() As Global.System.Nullable(Of Date)
        Get
            Return _DateValidatedOnSearch
        End Get
        Set
            ReportPropertyChanging("DateValidatedOnSearch")
            ' Holds the Date with its time part exactly as assigned. The setter neither truncates
            ' it to the day nor converts it.
            _DateValidatedOnSearch = StructuralObject.SetValidValue(value, "DateValidatedOnSearch")
            ReportPropertyChanged("DateValidatedOnSearch")
        End Set
    End Property
    Private _DateValidatedOnSearch As Global.System.Nullable(Of Date)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property PriaTranslationValue() As Global.System.Nullable(Of Integer)
        Get
            Return _PriaTranslationValue
        End Get
        Set
            ReportPropertyChanging("PriaTranslationValue")
            ' Nullable Integer stored as given, with no range or lookup check here.
            _PriaTranslationValue = StructuralObject.SetValidValue(value, "PriaTranslationValue")
            ReportPropertyChanged("PriaTranslationValue")
        End Set
    End Property
    Private _PriaTranslationValue As Global.System.Nullable(Of Integer)

    ''' <Summary>
    ''' No Metadata Documentation available.
    ''' </Summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ResetNextAvailableDocumentNumberYearly() As Boolean
        Get
            Return _ResetNextAvailableDocumentNumberYearly
        End Get
        Set
            ' Although non-nullable like the key, this setter has no equality guard. Every
            ' assignment, including the one in CreateDepartment, raises both notifications.
            ReportPropertyChanging("ResetNextAvailableDocumentNumberYearly")
            _ResetNextAvailableDocumentNumberYearly = StructuralObject.SetValidValue(value, "ResetNextAvailableDocumentNumberYearly")
            ReportPropertyChanged("ResetNextAvailableDocumentNumberYearly")
        End Set
    End Property
    ''' <summary>
    ''' The Boolean default False applies when an instance is made with New instead of through
    ''' CreateDepartment.
    ''' </summary>
    Private _ResetNextAvailableDocumentNumberYearly As Boolean

#End Region

End Class
