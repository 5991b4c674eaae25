' Defines three Entity Framework object-layer entity types for the eRecordingModel conceptual
' model. One is a receipt record whose scalar columns are all nullable apart from its key. The
' other two form a pair: each temporary document field points to one field type, and each field
' type exposes the collection of fields that point back at it. Every scalar setter wraps its
' assignment between ReportPropertyChanging and ReportPropertyChanged, so a tracking ObjectContext
' sees each edit and the PropertyChanging and PropertyChanged events fire. The Create factories
' fill the non-nullable columns, and the navigation properties reach related entities only through
' the inherited relationship manager, which is keyed by one shared relationship name.
Imports System
Imports System.ComponentModel
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' EdmEntityType maps this class to the model type of the same name. IsReference on the data
''' contract makes DataContractSerializer write shared or cyclic object references once instead of
''' duplicating them. No navigation property links Receipt to the other types in this file.
''' </summary>
<Serializable(), _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Receipt"), _
 DataContract(IsReference:=True)> _
Public Class Receipt
    Inherits EntityObject
    ''' <summary>
    ''' Sets only the key, the one non-nullable column. For example, CreateReceipt(5) yields
    ''' ReceiptID 5, while CashDrawerID, Void, CreateDateTime and every string stay Nothing until
    ''' assigned.
    ''' </summary>
    Public Shared Function CreateReceipt(ByVal receiptID As Global.System.Int32) As Receipt
        Dim Receipt As New Receipt()
        Receipt.ReceiptID = receiptID
        Return Receipt
    End Function
    ''' <summary>
    ''' EntityKeyProperty true makes the object layer build the EntityKey from this value, so it
    ''' must be unique among receipts tracked by one context.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ReceiptID() As Int32
        Get
            Return _ReceiptID
        End Get
        Set(ByVal value As Int32)
            ' Unlike the non-key setters, this one raises notifications only when the value really
            ' differs. Re-assigning the current key, such as 5 over 5, does nothing, and the
            ' tracker never sees a key edit.
            If (_ReceiptID <> value) Then
                ' Changing is reported before the field is written so the change tracker can
                ' capture the original value first; swapping the order would record the new value
                ' as the original.
                ReportPropertyChanging("ReceiptID")
                ' For a value type, SetValidValue returns the value unchanged, so the assignment
                ' stores exactly what the caller passed.
                _ReceiptID = StructuralObject.SetValidValue(value, "ReceiptID")
                ReportPropertyChanged("ReceiptID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing fields are private and written only through their setters, including from
    ''' CreateReceipt, so every edit goes through change reporting.
    ''' </summary>
    Private _ReceiptID As Int32
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CashDrawerID() As Global.System.Nullable(Of Int32)
        Get
            Return _CashDrawerID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Int32))
            ' There is no equality check here, so assigning the same value still reports a change
            ' and can mark the property modified even though nothing differs. Every non-key setter
            ' below follows this same pattern.
            ReportPropertyChanging("CashDrawerID")
            ' Nothing is accepted, matching IsNullable true in the attribute above.
            _CashDrawerID = StructuralObject.SetValidValue(value, "CashDrawerID")
            ReportPropertyChanged("CashDrawerID")
        End Set
    End Property
    Private _CashDrawerID As Global.System.Nullable(Of Int32)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property UserID() As Global.System.Nullable(Of Int32)
        Get
            Return _UserID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Int32))
            ReportPropertyChanging("UserID")
            _UserID = StructuralObject.SetValidValue(value, "UserID")
            ReportPropertyChanged("UserID")
        End Set
    End Property
    Private _UserID As Global.System.Nullable(Of Int32)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReceiptNumber() As String
        Get
            Return _ReceiptNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReceiptNumber")
            ' The True argument lets Nothing through. With False, as FieldValue and FieldName use
            ' further down, SetValidValue throws a ConstraintException for Nothing.
            _ReceiptNumber = StructuralObject.SetValidValue(value, True, "ReceiptNumber")
            ReportPropertyChanged("ReceiptNumber")
        End Set
    End Property
    Private _ReceiptNumber As String
    ''' <summary>
    ''' Type is bracketed because it is a Visual Basic keyword. The strings passed to the report
    ''' calls stay plain "Type" because they must name the model property, not the escaped
    ''' identifier.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property [Type]() As String
        Get
            Return _Type
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Type")
            _Type = StructuralObject.SetValidValue(value, True, "Type")
            ReportPropertyChanged("Type")
        End Set
    End Property
    Private _Type As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReceiptDateTime() As Global.System.Nullable(Of DateTime)
        Get
            Return _ReceiptDateTime
        End Get
        Set(ByVal value As Global.System.Nullable(Of DateTime))
            ReportPropertyChanging("ReceiptDateTime")
            _ReceiptDateTime = StructuralObject.SetValidValue(value, "ReceiptDateTime")
            ReportPropertyChanged("ReceiptDateTime")
        End Set
    End Property
    Private _ReceiptDateTime As Global.System.Nullable(Of DateTime)
    ''' <summary>
    ''' CustomerID sits beside the customer name and address columns, but setting one neither fills
    ''' nor checks the others; each column is stored independently.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerID() As Global.System.Nullable(Of Int32)
        Get
            Return _CustomerID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Int32))
            ReportPropertyChanging("CustomerID")
            _CustomerID = StructuralObject.SetValidValue(value, "CustomerID")
            ReportPropertyChanged("CustomerID")
        End Set
    End Property
    Private _CustomerID As Global.System.Nullable(Of Int32)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerName() As String
        Get
            Return _CustomerName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerName")
            _CustomerName = StructuralObject.SetValidValue(value, True, "CustomerName")
            ReportPropertyChanged("CustomerName")
        End Set
    End Property
    Private _CustomerName As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerAdd1() As String
        Get
            Return _CustomerAdd1
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerAdd1")
            _CustomerAdd1 = StructuralObject.SetValidValue(value, True, "CustomerAdd1")
            ReportPropertyChanged("CustomerAdd1")
        End Set
    End Property
    Private _CustomerAdd1 As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerAdd2() As String
        Get
            Return _CustomerAdd2
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerAdd2")
            _CustomerAdd2 = StructuralObject.SetValidValue(value, True, "CustomerAdd2")
            ReportPropertyChanged("CustomerAdd2")
        End Set
    End Property
    Private _CustomerAdd2 As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerCity() As String
        Get
            Return _CustomerCity
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerCity")
            _CustomerCity = StructuralObject.SetValidValue(value, True, "CustomerCity")
            ReportPropertyChanged("CustomerCity")
        End Set
    End Property
    Private _CustomerCity As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerState() As String
        Get
            Return _CustomerState
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerState")
            _CustomerState = StructuralObject.SetValidValue(value, True, "CustomerState")
            ReportPropertyChanged("CustomerState")
        End Set
    End Property
    Private _CustomerState As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerZip() As String
        Get
            Return _CustomerZip
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerZip")
            _CustomerZip = StructuralObject.SetValidValue(value, True, "CustomerZip")
            ReportPropertyChanged("CustomerZip")
        End Set
    End Property
    Private _CustomerZip As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Memo() As String
        Get
            Return _Memo
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Memo")
            _Memo = StructuralObject.SetValidValue(value, True, "Memo")
            ReportPropertyChanged("Memo")
        End Set
    End Property
    Private _Memo As String
    ''' <summary>
    ''' The Return columns form a second, independent address block; nothing in this class copies
    ''' them from or compares them with the Customer columns.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnName() As String
        Get
            Return _ReturnName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnName")
            _ReturnName = StructuralObject.SetValidValue(value, True, "ReturnName")
            ReportPropertyChanged("ReturnName")
        End Set
    End Property
    Private _ReturnName As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnAdd1() As String
        Get
            Return _ReturnAdd1
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnAdd1")
            _ReturnAdd1 = StructuralObject.SetValidValue(value, True, "ReturnAdd1")
            ReportPropertyChanged("ReturnAdd1")
        End Set
    End Property
    Private _ReturnAdd1 As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnAdd2() As String
        Get
            Return _ReturnAdd2
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnAdd2")
            _ReturnAdd2 = StructuralObject.SetValidValue(value, True, "ReturnAdd2")
            ReportPropertyChanged("ReturnAdd2")
        End Set
    End Property
    Private _ReturnAdd2 As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnCity() As String
        Get
            Return _ReturnCity
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnCity")
            _ReturnCity = StructuralObject.SetValidValue(value, True, "ReturnCity")
            ReportPropertyChanged("ReturnCity")
        End Set
    End Property
    Private _ReturnCity As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnState() As String
        Get
            Return _ReturnState
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnState")
            _ReturnState = StructuralObject.SetValidValue(value, True, "ReturnState")
            ReportPropertyChanged("ReturnState")
        End Set
    End Property
    Private _ReturnState As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ReturnZip() As String
        Get
            Return _ReturnZip
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnZip")
            _ReturnZip = StructuralObject.SetValidValue(value, True, "ReturnZip")
            ReportPropertyChanged("ReturnZip")
        End Set
    End Property
    Private _ReturnZip As String
    ''' <summary>
    ''' Void, Printed, Changed and eRecorded are three-state flags in which Nothing is distinct from
    ''' False. A Visual Basic If on a Nothing value takes the Else branch, so callers need to decide
    ''' how an unset flag counts.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Void() As Global.System.Nullable(Of Boolean)
        Get
            Return _Void
        End Get
        Set(ByVal value As Global.System.Nullable(Of Boolean))
            ReportPropertyChanging("Void")
            _Void = StructuralObject.SetValidValue(value, "Void")
            ReportPropertyChanged("Void")
        End Set
    End Property
    Private _Void As Global.System.Nullable(Of Boolean)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Printed() As Global.System.Nullable(Of Boolean)
        Get
            Return _Printed
        End Get
        Set(ByVal value As Global.System.Nullable(Of Boolean))
            ReportPropertyChanging("Printed")
            _Printed = StructuralObject.SetValidValue(value, "Printed")
            ReportPropertyChanged("Printed")
        End Set
    End Property
    Private _Printed As Global.System.Nullable(Of Boolean)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property Changed() As Global.System.Nullable(Of Boolean)
        Get
            Return _Changed
        End Get
        Set(ByVal value As Global.System.Nullable(Of Boolean))
            ReportPropertyChanging("Changed")
            _Changed = StructuralObject.SetValidValue(value, "Changed")
            ReportPropertyChanged("Changed")
        End Set
    End Property
    Private _Changed As Global.System.Nullable(Of Boolean)
    ''' <summary>
    ''' Nothing in this class stamps CreateDateTime or LastModDateTime; both stay Nothing after
    ''' CreateReceipt until a caller assigns them.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CreateDateTime() As Global.System.Nullable(Of DateTime)
        Get
            Return _CreateDateTime
        End Get
        Set(ByVal value As Global.System.Nullable(Of DateTime))
            ReportPropertyChanging("CreateDateTime")
            _CreateDateTime = StructuralObject.SetValidValue(value, "CreateDateTime")
            ReportPropertyChanged("CreateDateTime")
        End Set
    End Property
    Private _CreateDateTime As Global.System.Nullable(Of DateTime)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property eRecorded() As Global.System.Nullable(Of Boolean)
        Get
            Return _eRecorded
        End Get
        Set(ByVal value As Global.System.Nullable(Of Boolean))
            ReportPropertyChanging("eRecorded")
            _eRecorded = StructuralObject.SetValidValue(value, "eRecorded")
            ReportPropertyChanged("eRecorded")
        End Set
    End Property
    Private _eRecorded As Global.System.Nullable(Of Boolean)
    ''' <summary>
    ''' eVendorID and ePackageID are plain nullable integers with no navigation property behind
    ''' them, so no related entity is loaded or checked through them here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property eVendorID() As Global.System.Nullable(Of Int32)
        Get
            Return _eVendorID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Int32))
            ReportPropertyChanging("eVendorID")
            _eVendorID = StructuralObject.SetValidValue(value, "eVendorID")
            ReportPropertyChanged("eVendorID")
        End Set
    End Property
    Private _eVendorID As Global.System.Nullable(Of Int32)
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property ePackageID() As Global.System.Nullable(Of Int32)
        Get
            Return _ePackageID
        End Get
        Set(ByVal value As Global.System.Nullable(Of Int32))
            ReportPropertyChanging("ePackageID")
            _ePackageID = StructuralObject.SetValidValue(value, "ePackageID")
            ReportPropertyChanged("ePackageID")
        End Set
    End Property
    Private _ePackageID As Global.System.Nullable(Of Int32)
    ''' <summary>
    ''' Only nullability is checked when this is set; the address format is not validated in this
    ''' class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property CustomerEmail() As String
        Get
            Return _CustomerEmail
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CustomerEmail")
            _CustomerEmail = StructuralObject.SetValidValue(value, True, "CustomerEmail")
            ReportPropertyChanged("CustomerEmail")
        End Set
    End Property
    Private _CustomerEmail As String
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true), _
     DataMemberAttribute()> _
    Public Property LastModDateTime() As Global.System.Nullable(Of DateTime)
        Get
            Return _LastModDateTime
        End Get
        Set(ByVal value As Global.System.Nullable(Of DateTime))
            ReportPropertyChanging("LastModDateTime")
            _LastModDateTime = StructuralObject.SetValidValue(value, "LastModDateTime")
            ReportPropertyChanged("LastModDateTime")
        End Set
    End Property
    Private _LastModDateTime As Global.System.Nullable(Of DateTime)

End Class

''' <summary>
''' Holds one temporary field value, identified by its own key and carrying a package number, a
''' sequence number and a required value. No scalar foreign-key property is declared, so the link to
''' its field type exists only through the relationship in the region below.
''' </summary>
<Serializable(), _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="TemporaryERecordingDocumentField"), _
 DataContract(IsReference:=True)> _
Public Class TemporaryERecordingDocumentField
    Inherits EntityObject
    ''' <summary>
    ''' Takes every non-nullable column as a parameter so a new instance satisfies the model's
    ''' required columns. Passing Nothing for fieldValue makes the FieldValue setter throw a
    ''' ConstraintException. The field-type link is left unset here and is assigned separately
    ''' through the navigation property.
    ''' </summary>
    Public Shared Function CreateTemporaryERecordingDocumentField(ByVal temporaryERecordingFieldID As Global.System.Int32, ByVal ePackageId As Global.System.Int32, ByVal sequenceNumber As Global.System.Int32, ByVal fieldValue As Global.System.String) As TemporaryERecordingDocumentField
        Dim TemporaryERecordingDocumentField As New TemporaryERecordingDocumentField()
        TemporaryERecordingDocumentField.TemporaryERecordingFieldID = temporaryERecordingFieldID
        ' Unlike Receipt.ePackageID, this package number is a non-nullable Int32, so an instance
        ' built without the factory holds 0 here rather than Nothing.
        TemporaryERecordingDocumentField.ePackageId = ePackageId
        TemporaryERecordingDocumentField.SequenceNumber = sequenceNumber
        TemporaryERecordingDocumentField.FieldValue = fieldValue
        Return TemporaryERecordingDocumentField
    End Function
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property TemporaryERecordingFieldID() As Int32
        Get
            Return _TemporaryERecordingFieldID
        End Get
        Set(ByVal value As Int32)
            ' This uses the same guard as Receipt.ReceiptID, so an equal value skips both
            ' notifications and leaves the key untouched.
            If (_TemporaryERecordingFieldID <> value) Then
                ReportPropertyChanging("TemporaryERecordingFieldID")
                _TemporaryERecordingFieldID = StructuralObject.SetValidValue(value, "TemporaryERecordingFieldID")
                ReportPropertyChanged("TemporaryERecordingFieldID")
            End If
        End Set
    End Property
    Private _TemporaryERecordingFieldID As Int32
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ePackageId() As Int32
        Get
            Return _ePackageId
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("ePackageId")
            _ePackageId = StructuralObject.SetValidValue(value, "ePackageId")
            ReportPropertyChanged("ePackageId")
        End Set
    End Property
    Private _ePackageId As Int32
    ''' <summary>
    ''' No range or uniqueness check is applied in this class, so two fields with the same package
    ''' number and sequence number are both accepted here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property SequenceNumber() As Int32
        Get
            Return _SequenceNumber
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("SequenceNumber")
            _SequenceNumber = StructuralObject.SetValidValue(value, "SequenceNumber")
            ReportPropertyChanged("SequenceNumber")
        End Set
    End Property
    Private _SequenceNumber As Int32
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property FieldValue() As String
        Get
            Return _FieldValue
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("FieldValue")
            ' False makes Nothing invalid: SetValidValue throws a ConstraintException, and
            ' _FieldValue keeps its previous value because the assignment never completes.
            _FieldValue = StructuralObject.SetValidValue(value, False, "FieldValue")
            ReportPropertyChanged("FieldValue")
        End Set
    End Property
    Private _FieldValue As String
#Region "Navigation Properties"

    ''' <summary>
    ''' This is the many-to-one end of the relationship. The getter returns the Value of the
    ''' EntityReference, which is Nothing when no field type is linked, and the setter writes that
    ''' Value, so assigning Nothing clears the link. XmlIgnore and SoapIgnore keep it out of XML and
    ''' SOAP output, while DataMember keeps it in data contract serialization.
    ''' </summary>
    <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("eRecordingModel", "FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentFieldType")> _
    Public Property TemporaryERecordingDocumentFieldType() As TemporaryERecordingDocumentFieldType
        Get
            ' The relationship name is namespace-qualified here but unqualified in the attribute.
            ' Both spellings, together with the role names, must stay identical to those on
            ' TemporaryERecordingDocumentFieldType, or the manager cannot pair the two ends.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of TemporaryERecordingDocumentFieldType)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentFieldType").Value
        End Get
        Set(ByVal value As TemporaryERecordingDocumentFieldType)
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of TemporaryERecordingDocumentFieldType)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentFieldType").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the EntityReference object itself, so callers can use its Load, IsLoaded and
    ''' EntityKey members to load or inspect the link without touching the related entity. Browsable
    ''' False hides it from designer property grids.
    ''' </summary>
    <BrowsableAttribute(False), _
     DataMemberAttribute()> _
    Public Property TemporaryERecordingDocumentFieldTypeReference() As EntityReference(Of TemporaryERecordingDocumentFieldType)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of TemporaryERecordingDocumentFieldType)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentFieldType")
        End Get
        Set(ByVal value As EntityReference(Of TemporaryERecordingDocumentFieldType))
            ' Assigning Nothing is ignored rather than clearing anything, so this setter only
            ' installs a reference object, as a serializer does when it rebuilds the entity from
            ' its DataMember output.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of TemporaryERecordingDocumentFieldType)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentFieldType", value)
            End If
        End Set
    End Property

#End Region
End Class

''' <summary>
''' Holds field names keyed by ERecordingDocTempFieldID and forms the one side of the relationship,
''' so many TemporaryERecordingDocumentField rows can point at a single type.
''' </summary>
<Serializable(), _
 EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="TemporaryERecordingDocumentFieldType"), _
 DataContract(IsReference:=True)> _
Public Class TemporaryERecordingDocumentFieldType
    Inherits EntityObject
    ''' <summary>
    ''' Both parameters fill non-nullable columns, so a Nothing fieldName makes the FieldName setter
    ''' throw a ConstraintException before the instance is returned.
    ''' </summary>
    Public Shared Function CreateTemporaryERecordingDocumentFieldType(ByVal eRecordingDocTempFieldID As Global.System.Int32, ByVal fieldName As Global.System.String) As TemporaryERecordingDocumentFieldType
        Dim TemporaryERecordingDocumentFieldType As New TemporaryERecordingDocumentFieldType()
        TemporaryERecordingDocumentFieldType.ERecordingDocTempFieldID = eRecordingDocTempFieldID
        TemporaryERecordingDocumentFieldType.FieldName = fieldName
        Return TemporaryERecordingDocumentFieldType
    End Function
    ''' <summary>
    ''' This is the key that the relationship name refers to; field rows are linked to this value
    ''' through their reference.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property ERecordingDocTempFieldID() As Int32
        Get
            Return _ERecordingDocTempFieldID
        End Get
        Set(ByVal value As Int32)
            If (_ERecordingDocTempFieldID <> value) Then
                ReportPropertyChanging("ERecordingDocTempFieldID")
                _ERecordingDocTempFieldID = StructuralObject.SetValidValue(value, "ERecordingDocTempFieldID")
                ReportPropertyChanged("ERecordingDocTempFieldID")
            End If
        End Set
    End Property
    Private _ERecordingDocTempFieldID As Int32
    ''' <summary>
    ''' IsNullable is false, but no uniqueness check exists in this class, so two types may share
    ''' the same FieldName.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), _
     DataMemberAttribute()> _
    Public Property FieldName() As String
        Get
            Return _FieldName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("FieldName")
            _FieldName = StructuralObject.SetValidValue(value, False, "FieldName")
            ReportPropertyChanged("FieldName")
        End Set
    End Property
    Private _FieldName As String
#Region "Navigation Properties"

    ''' <summary>
    ''' The getter returns the live EntityCollection held by the relationship manager. Adding or
    ''' removing items changes which fields point at this type, and relationship fix-up mirrors each
    ''' change in the affected field's TemporaryERecordingDocumentFieldType reference.
    ''' </summary>
    <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("eRecordingModel", "FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentField")> _
    Public Property TemporaryERecordingDocumentFields() As EntityCollection(Of TemporaryERecordingDocumentField)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of TemporaryERecordingDocumentField)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentField")
        End Get
        Set(ByVal value As EntityCollection(Of TemporaryERecordingDocumentField))
            ' Nothing is ignored. A non-null collection is attached through
            ' InitializeRelatedCollection, which serves rebuilding the entity, for example during
            ' deserialization, rather than ordinary edits, which go through the collection
            ' returned by the getter.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of TemporaryERecordingDocumentField)("eRecordingModel.FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID", "TemporaryERecordingDocumentField", value)
            End If
        End Set
    End Property

#End Region
End Class
