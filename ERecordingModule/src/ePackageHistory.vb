' Defines an Entity Framework entity for a package history row, keyed by ID. It holds a required
' status ID, package ID and user ID, an optional timestamp, and optional title, details and
' workstation text. The factory sets the four required integers through their setters, and the
' date and strings stay Nothing until assigned. The string setters pass True to SetValidValue to
' match IsNullable:=True, so Nothing is accepted for them. Every write reports to the inherited
' change tracking, so a context that tracks an instance sees each assignment.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageHistory")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageHistory
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageHistory object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="statusID">Initial value of the StatusID property.</param>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="userID">Initial value of the UserID property.</param>
    Public Shared Function CreateePackageHistory(ByVal id As Integer, ByVal statusID As Integer, ByVal ePackageID As Integer, ByVal userID As Integer) As ePackageHistory
        ' The factory does not fill the timestamp, so a row it creates has DateTime = Nothing
        ' unless the caller assigns one before saving.
        Dim ePackageHistory As New ePackageHistory()
        ePackageHistory.ID = id
        ePackageHistory.StatusID = statusID
        ePackageHistory.ePackageID = ePackageID
        ePackageHistory.UserID = userID
        Return ePackageHistory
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
            ' Unchanged keys skip notification, so creating a row with id = 0 reports nothing for
            ' ID while StatusID, ePackageID and UserID still report.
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
    Public Property StatusID() As Integer
        Get
            ' StatusID is a raw integer and is not checked against ePackageStatus keys here, so
            ' any Integer is accepted, including 0 from a default instance.
            Return _StatusID
        End Get
        Set(ByVal value As Integer)
            OnStatusIDChanging(value)
            ReportPropertyChanging("StatusID")
            _StatusID = StructuralObject.SetValidValue(value, "StatusID")
            ReportPropertyChanged("StatusID")
            OnStatusIDChanged()
        End Set
    End Property
    Private _StatusID As Integer
    Partial Private Sub OnStatusIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnStatusIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ePackageID() As Integer
        Get
            ' A required Integer that links the row to a package by value only. Deleting or
            ' changing that package does nothing to this row from within this class.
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
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DateTime() As Nullable(Of Date)
        Get
            ' Inside this class the name DateTime refers to this property, not the System.DateTime
            ' type, which is why the type is spelled Date throughout.
            Return _DateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' The Date is stored with whatever Kind it carries, and no conversion to or from UTC
            ' happens here.
            OnDateTimeChanging(value)
            ReportPropertyChanging("DateTime")
            _DateTime = StructuralObject.SetValidValue(value, "DateTime")
            ReportPropertyChanged("DateTime")
            OnDateTimeChanged()
        End Set
    End Property
    Private _DateTime As Nullable(Of Date)
    Partial Private Sub OnDateTimeChanging(ByVal value As Nullable(Of Date))
    End Sub
    Partial Private Sub OnDateTimeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property UserID() As Integer
        Get
            ' Required Integer that holds 0 on a New-made instance until it is set. It is not
            ' validated against any user table here.
            Return _UserID
        End Get
        Set(ByVal value As Integer)
            OnUserIDChanging(value)
            ReportPropertyChanging("UserID")
            _UserID = StructuralObject.SetValidValue(value, "UserID")
            ReportPropertyChanged("UserID")
            OnUserIDChanged()
        End Set
    End Property
    Private _UserID As Integer
    Partial Private Sub OnUserIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnUserIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            OnTitleChanging(value)
            ReportPropertyChanging("Title")
            ' The True argument marks the string as nullable, so Nothing is stored as is. With
            ' False, SetValidValue would throw ConstraintException for Nothing.
            _Title = StructuralObject.SetValidValue(value, True, "Title")
            ReportPropertyChanged("Title")
            OnTitleChanged()
        End Set
    End Property
    Private _Title As String
    Partial Private Sub OnTitleChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnTitleChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Details() As String
        Get
            Return _Details
        End Get
        Set(ByVal value As String)
            OnDetailsChanging(value)
            ReportPropertyChanging("Details")
            ' No length limit is applied in this class, so an over-long value is only refused, if
            ' at all, when the context saves.
            _Details = StructuralObject.SetValidValue(value, True, "Details")
            ReportPropertyChanged("Details")
            OnDetailsChanged()
        End Set
    End Property
    Private _Details As String
    Partial Private Sub OnDetailsChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnDetailsChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Workstation() As String
        Get
            Return _Workstation
        End Get
        Set(ByVal value As String)
            OnWorkstationChanging(value)
            ReportPropertyChanging("Workstation")
            ' Same nullable-string handling as Title: Nothing and an empty string are both
            ' accepted and stay distinct.
            _Workstation = StructuralObject.SetValidValue(value, True, "Workstation")
            ReportPropertyChanged("Workstation")
            OnWorkstationChanged()
        End Set
    End Property
    ''' <summary>
    ''' Backing field that stays Nothing until assigned, because neither New nor the factory sets
    ''' it.
    ''' </summary>
    Private _Workstation As String
    Partial Private Sub OnWorkstationChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnWorkstationChanged()
    End Sub

#End Region

End Class
