' Defines an Entity Framework entity for a vendor record keyed by eVendorID. It holds a required
' customer ID and IsG2GVendor flag, plus optional name, code, payment type, username and password
' strings. The factory sets the three required values, and the strings stay Nothing until
' assigned. Each setter reports its change to the inherited change tracking, so tracked instances
' carry edits into the next save. Values are stored exactly as given, with no formatting, lookup
' or validation beyond the nullability checks in SetValidValue.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="eVendors")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class eVendors
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new eVendors object.
    ''' </summary>
    ''' <param name="eVendorID">Initial value of the eVendorID property.</param>
    ''' <param name="customerID">Initial value of the CustomerID property.</param>
    ''' <param name="isG2GVendor">Initial value of the IsG2GVendor property.</param>
    Public Shared Function CreateeVendors(ByVal eVendorID As Integer, ByVal customerID As Integer, ByVal isG2GVendor As Boolean) As eVendors
        ' isG2GVendor = False matches the default field value, but because that setter has no
        ' equality guard it still raises its change pair.
        Dim eVendors As New eVendors()
        eVendors.eVendorID = eVendorID
        eVendors.CustomerID = customerID
        eVendors.IsG2GVendor = isG2GVendor
        Return eVendors
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property eVendorID() As Integer
        Get
            Return _eVendorID
        End Get
        Set(ByVal value As Integer)
            ' Only the key setter compares first, so eVendorID = 0 on a new instance reports
            ' nothing.
            If (_eVendorID <> value) Then
                OneVendorIDChanging(value)
                ReportPropertyChanging("eVendorID")
                _eVendorID = StructuralObject.SetValidValue(value, "eVendorID")
                ReportPropertyChanged("eVendorID")
                OneVendorIDChanged()
            End If
        End Set
    End Property
    Private _eVendorID As Integer
    Partial Private Sub OneVendorIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OneVendorIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property VendorName() As String
        Get
            ' Nullable name, stored untrimmed, where Nothing and an empty string stay distinct.
            Return _VendorName
        End Get
        Set(ByVal value As String)
            OnVendorNameChanging(value)
            ReportPropertyChanging("VendorName")
            _VendorName = StructuralObject.SetValidValue(value, True, "VendorName")
            ReportPropertyChanged("VendorName")
            OnVendorNameChanged()
        End Set
    End Property
    Private _VendorName As String
    Partial Private Sub OnVendorNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnVendorNameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property VendorCode() As String
        Get
            ' The class applies no uniqueness or format rule to the code.
            Return _VendorCode
        End Get
        Set(ByVal value As String)
            OnVendorCodeChanging(value)
            ReportPropertyChanging("VendorCode")
            _VendorCode = StructuralObject.SetValidValue(value, True, "VendorCode")
            ReportPropertyChanged("VendorCode")
            OnVendorCodeChanged()
        End Set
    End Property
    Private _VendorCode As String
    Partial Private Sub OnVendorCodeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnVendorCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property CustomerID() As Integer
        Get
            ' A required Integer that holds 0 on a New-made instance until it is set. It is not
            ' checked against any customer record here.
            Return _CustomerID
        End Get
        Set(ByVal value As Integer)
            OnCustomerIDChanging(value)
            ReportPropertyChanging("CustomerID")
            _CustomerID = StructuralObject.SetValidValue(value, "CustomerID")
            ReportPropertyChanged("CustomerID")
            OnCustomerIDChanged()
        End Set
    End Property
    Private _CustomerID As Integer
    Partial Private Sub OnCustomerIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnCustomerIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property PaymentType() As String
        Get
            Return _PaymentType
        End Get
        Set(ByVal value As String)
            ' A free-form string, and no list of allowed payment types is checked in this class.
            OnPaymentTypeChanging(value)
            ReportPropertyChanging("PaymentType")
            _PaymentType = StructuralObject.SetValidValue(value, True, "PaymentType")
            ReportPropertyChanged("PaymentType")
            OnPaymentTypeChanged()
        End Set
    End Property
    Private _PaymentType As String
    Partial Private Sub OnPaymentTypeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnPaymentTypeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal value As String)
            ' Runs the full sequence on every assignment, so rewriting the same username still
            ' raises PropertyChanging and PropertyChanged.
            OnUsernameChanging(value)
            ReportPropertyChanging("Username")
            _Username = StructuralObject.SetValidValue(value, True, "Username")
            ReportPropertyChanged("Username")
            OnUsernameChanged()
        End Set
    End Property
    Private _Username As String
    Partial Private Sub OnUsernameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnUsernameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Password() As String
        Get
            ' Returned as the exact string assigned, with no hashing or encryption in this class.
            ' Because the property carries DataMember, it is included when the entity is
            ' serialized with DataContractSerializer.
            Return _Password
        End Get
        Set(ByVal value As String)
            OnPasswordChanging(value)
            ReportPropertyChanging("Password")
            ' The True flag lets Nothing through, so a vendor may have no stored password.
            _Password = StructuralObject.SetValidValue(value, True, "Password")
            ReportPropertyChanged("Password")
            OnPasswordChanged()
        End Set
    End Property
    Private _Password As String
    Partial Private Sub OnPasswordChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnPasswordChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property IsG2GVendor() As Boolean
        Get
            ' A plain Boolean rather than Nullable like the flags on other entities, so it is
            ' always True or False and defaults to False.
            Return _IsG2GVendor
        End Get
        Set(ByVal value As Boolean)
            OnIsG2GVendorChanging(value)
            ReportPropertyChanging("IsG2GVendor")
            ' For a Boolean, SetValidValue returns the value unchanged.
            _IsG2GVendor = StructuralObject.SetValidValue(value, "IsG2GVendor")
            ReportPropertyChanged("IsG2GVendor")
            OnIsG2GVendorChanged()
        End Set
    End Property
    Private _IsG2GVendor As Boolean
    Partial Private Sub OnIsG2GVendorChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnIsG2GVendorChanged()
    End Sub

#End Region

End Class
