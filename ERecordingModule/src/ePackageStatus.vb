' Defines an Entity Framework lookup entity that pairs an integer StatusID key with optional
' Status text. The factory sets only the key, and both setters report to the inherited change
' tracking around their writes.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageStatus")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageStatus
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageStatus object.
    ''' </summary>
    ''' <param name="statusID">Initial value of the StatusID property.</param>
    Public Shared Function CreateePackageStatus(ByVal statusID As Integer) As ePackageStatus
        ' With statusID = 0 the key setter sees no change from the default 0 and skips its hooks
        ' and change reports.
        Dim ePackageStatus As New ePackageStatus()
        ePackageStatus.StatusID = statusID
        Return ePackageStatus
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property StatusID() As Integer
        Get
            Return _StatusID
        End Get
        Set(ByVal value As Integer)
            ' Keys change only through this guarded path, and an equal value returns at once.
            If (_StatusID <> value) Then
                OnStatusIDChanging(value)
                ReportPropertyChanging("StatusID")
                _StatusID = StructuralObject.SetValidValue(value, "StatusID")
                ReportPropertyChanged("StatusID")
                OnStatusIDChanged()
            End If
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
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            OnStatusChanging(value)
            ReportPropertyChanging("Status")
            ' The True flag makes Status nullable, so Nothing is stored as is and an empty string
            ' stays distinct from it.
            _Status = StructuralObject.SetValidValue(value, True, "Status")
            ReportPropertyChanged("Status")
            OnStatusChanged()
        End Set
    End Property
    ''' <summary>
    ''' Remains Nothing on factory-made instances until assigned.
    ''' </summary>
    Private _Status As String
    Partial Private Sub OnStatusChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnStatusChanged()
    End Sub

#End Region

End Class
