' Defines the Entity Framework object context for the e-recording model plus two of its entity
' classes. The context exposes one lazily created ObjectSet per entity set and one AddTo method
' per set, both addressing sets by string names resolved against the container name given to the
' base constructor. Callers query through the set properties, stage new rows with the AddTo
' methods and persist them with SaveChanges inherited from ObjectContext. The entity classes route
' every property write through ReportPropertyChanging, StructuralObject.SetValidValue and
' ReportPropertyChanged so the context's change tracker sees each edit.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Data.Entity.Core.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization

#Region "Contexts"

''' <summary>
''' No Metadata Documentation available.
''' </summary>
Public Class brateno_eRecordingEntities
    Inherits ObjectContext

    ''' <summary>
    ''' Looks up the connection string named brateno_eRecordingEntities in the application
    ''' configuration. The second argument is the default container name, and every entity set name
    ''' string below is resolved against it.
    ''' </summary>
    Public Sub New()
        ' The "name=" prefix makes Entity Framework read the named entry from the configuration's
        ' connection strings; if that entry is absent the context cannot be built.
        MyBase.New("name=brateno_eRecordingEntities", "brateno_eRecordingEntities")
    End Sub

    ''' <summary>
    ''' Accepts either a full EntityClient connection string or the "name=" form; the container name
    ''' stays fixed so the set name strings below keep resolving.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString, "brateno_eRecordingEntities")
    End Sub

    ''' <summary>
    ''' Wraps an already created EntityConnection, letting several contexts share one connection
    ''' that the caller supplies.
    ''' </summary>
    Public Sub New(ByVal connection As EntityConnection)
        MyBase.New(connection, "brateno_eRecordingEntities")
    End Sub

    ''' <summary>
    ''' Each set property follows the same pattern: the ObjectSet is created on first access and
    ''' cached in its field for the lifetime of this context instance.
    ''' </summary>
    Public ReadOnly Property ePackage() As ObjectSet(Of ePackage)
        Get
            ' The field stays Nothing until the first read, so a context that never touches this
            ' set never builds it; later reads return the same ObjectSet object.
            If _ePackage Is Nothing Then
                ' The string must match an entity set name in the container; a mismatch is not
                ' caught by the compiler and only fails when this line runs.
                _ePackage = CreateObjectSet(Of ePackage)("ePackage")
            End If
            Return _ePackage
        End Get
    End Property
    ''' <summary>
    ''' Backing cache for the property above; it belongs to this context and is discarded with it.
    ''' </summary>
    Private _ePackage As ObjectSet(Of ePackage)

    Public ReadOnly Property ePackageHistory() As ObjectSet(Of ePackageHistory)
        Get
            If _ePackageHistory Is Nothing Then
                _ePackageHistory = CreateObjectSet(Of ePackageHistory)("ePackageHistory")
            End If
            Return _ePackageHistory
        End Get
    End Property
    Private _ePackageHistory As ObjectSet(Of ePackageHistory)

    ''' <summary>
    ''' Here the entity type and the set share the plural name, unlike most sets in this context.
    ''' </summary>
    Public ReadOnly Property ePackageRejections() As ObjectSet(Of ePackageRejections)
        Get
            If _ePackageRejections Is Nothing Then
                _ePackageRejections = CreateObjectSet(Of ePackageRejections)("ePackageRejections")
            End If
            Return _ePackageRejections
        End Get
    End Property
    Private _ePackageRejections As ObjectSet(Of ePackageRejections)

    Public ReadOnly Property ePackageStatus() As ObjectSet(Of ePackageStatus)
        Get
            If _ePackageStatus Is Nothing Then
                _ePackageStatus = CreateObjectSet(Of ePackageStatus)("ePackageStatus")
            End If
            Return _ePackageStatus
        End Get
    End Property
    Private _ePackageStatus As ObjectSet(Of ePackageStatus)

    Public ReadOnly Property ePackageXML() As ObjectSet(Of ePackageXML)
        Get
            If _ePackageXML Is Nothing Then
                _ePackageXML = CreateObjectSet(Of ePackageXML)("ePackageXML")
            End If
            Return _ePackageXML
        End Get
    End Property
    Private _ePackageXML As ObjectSet(Of ePackageXML)

    ''' <summary>
    ''' Type and set are both named Instruments, so the string here is the set name that happens to
    ''' equal the type name.
    ''' </summary>
    Public ReadOnly Property Instruments() As ObjectSet(Of Instruments)
        Get
            If _Instruments Is Nothing Then
                _Instruments = CreateObjectSet(Of Instruments)("Instruments")
            End If
            Return _Instruments
        End Get
    End Property
    Private _Instruments As ObjectSet(Of Instruments)

    Public ReadOnly Property eVendors() As ObjectSet(Of eVendors)
        Get
            If _eVendors Is Nothing Then
                _eVendors = CreateObjectSet(Of eVendors)("eVendors")
            End If
            Return _eVendors
        End Get
    End Property
    Private _eVendors As ObjectSet(Of eVendors)

    ''' <summary>
    ''' The set name is plural while the entity type is Checkout; CreateObjectSet takes the set
    ''' name, not the type name.
    ''' </summary>
    Public ReadOnly Property Checkouts() As ObjectSet(Of Checkout)
        Get
            If _Checkouts Is Nothing Then
                ' Passing "Checkout" here would fail at runtime, because the container knows the
                ' set only as Checkouts.
                _Checkouts = CreateObjectSet(Of Checkout)("Checkouts")
            End If
            Return _Checkouts
        End Get
    End Property
    Private _Checkouts As ObjectSet(Of Checkout)

    ''' <summary>
    ''' Users holds User entities; queries go through this property and new rows through AddToUsers.
    ''' </summary>
    Public ReadOnly Property Users() As ObjectSet(Of User)
        Get
            If _Users Is Nothing Then
                _Users = CreateObjectSet(Of User)("Users")
            End If
            Return _Users
        End Get
    End Property
    Private _Users As ObjectSet(Of User)

    Public ReadOnly Property DocInstruments() As ObjectSet(Of DocInstrument)
        Get
            If _DocInstruments Is Nothing Then
                _DocInstruments = CreateObjectSet(Of DocInstrument)("DocInstruments")
            End If
            Return _DocInstruments
        End Get
    End Property
    Private _DocInstruments As ObjectSet(Of DocInstrument)

    Public ReadOnly Property Documents() As ObjectSet(Of Document)
        Get
            If _Documents Is Nothing Then
                _Documents = CreateObjectSet(Of Document)("Documents")
            End If
            Return _Documents
        End Get
    End Property
    Private _Documents As ObjectSet(Of Document)

    Public ReadOnly Property FeeItems() As ObjectSet(Of FeeItem)
        Get
            If _FeeItems Is Nothing Then
                _FeeItems = CreateObjectSet(Of FeeItem)("FeeItems")
            End If
            Return _FeeItems
        End Get
    End Property
    Private _FeeItems As ObjectSet(Of FeeItem)

    Public ReadOnly Property Transactions() As ObjectSet(Of Transaction)
        Get
            If _Transactions Is Nothing Then
                _Transactions = CreateObjectSet(Of Transaction)("Transactions")
            End If
            Return _Transactions
        End Get
    End Property
    Private _Transactions As ObjectSet(Of Transaction)

    ''' <summary>
    ''' Images holds Image entities and is a separate set from ePackageImages, which
    ''' AImageProvider.FindBy reads.
    ''' </summary>
    Public ReadOnly Property Images() As ObjectSet(Of Image)
        Get
            If _Images Is Nothing Then
                _Images = CreateObjectSet(Of Image)("Images")
            End If
            Return _Images
        End Get
    End Property
    Private _Images As ObjectSet(Of Image)

    Public ReadOnly Property ePackageDocuments() As ObjectSet(Of ePackageDocument)
        Get
            If _ePackageDocuments Is Nothing Then
                _ePackageDocuments = CreateObjectSet(Of ePackageDocument)("ePackageDocuments")
            End If
            Return _ePackageDocuments
        End Get
    End Property
    Private _ePackageDocuments As ObjectSet(Of ePackageDocument)

    Public ReadOnly Property eRejectionReasons() As ObjectSet(Of eRejectionReason)
        Get
            If _eRejectionReasons Is Nothing Then
                _eRejectionReasons = CreateObjectSet(Of eRejectionReason)("eRejectionReasons")
            End If
            Return _eRejectionReasons
        End Get
    End Property
    Private _eRejectionReasons As ObjectSet(Of eRejectionReason)

    Public ReadOnly Property Receipts() As ObjectSet(Of Receipt)
        Get
            If _Receipts Is Nothing Then
                _Receipts = CreateObjectSet(Of Receipt)("Receipts")
            End If
            Return _Receipts
        End Get
    End Property
    Private _Receipts As ObjectSet(Of Receipt)

    Public ReadOnly Property WorkflowTasks() As ObjectSet(Of WorkflowTask)
        Get
            If _WorkflowTasks Is Nothing Then
                _WorkflowTasks = CreateObjectSet(Of WorkflowTask)("WorkflowTasks")
            End If
            Return _WorkflowTasks
        End Get
    End Property
    Private _WorkflowTasks As ObjectSet(Of WorkflowTask)

    Public ReadOnly Property UserWorkflowTasks() As ObjectSet(Of UserWorkflowTask)
        Get
            If _UserWorkflowTasks Is Nothing Then
                _UserWorkflowTasks = CreateObjectSet(Of UserWorkflowTask)("UserWorkflowTasks")
            End If
            Return _UserWorkflowTasks
        End Get
    End Property
    Private _UserWorkflowTasks As ObjectSet(Of UserWorkflowTask)

    Public ReadOnly Property ActionItems() As ObjectSet(Of ActionItem)
        Get
            If _ActionItems Is Nothing Then
                _ActionItems = CreateObjectSet(Of ActionItem)("ActionItems")
            End If
            Return _ActionItems
        End Get
    End Property
    Private _ActionItems As ObjectSet(Of ActionItem)

    ''' <summary>
    ''' AImageProvider.FindBy queries this set by ID and selects its Image column.
    ''' </summary>
    Public ReadOnly Property ePackageImages() As ObjectSet(Of ePackageImage)
        Get
            If _ePackageImages Is Nothing Then
                ' Entity set name used both here and by AddToePackageImages; the two strings must
                ' stay identical.
                _ePackageImages = CreateObjectSet(Of ePackageImage)("ePackageImages")
            End If
            Return _ePackageImages
        End Get
    End Property
    Private _ePackageImages As ObjectSet(Of ePackageImage)

    Public ReadOnly Property WorkflowTaskActionItems() As ObjectSet(Of WorkflowTaskActionItem)
        Get
            If _WorkflowTaskActionItems Is Nothing Then
                _WorkflowTaskActionItems = CreateObjectSet(Of WorkflowTaskActionItem)("WorkflowTaskActionItems")
            End If
            Return _WorkflowTaskActionItems
        End Get
    End Property
    Private _WorkflowTaskActionItems As ObjectSet(Of WorkflowTaskActionItem)

    Public ReadOnly Property WorkflowSteps() As ObjectSet(Of WorkflowStep)
        Get
            If _WorkflowSteps Is Nothing Then
                _WorkflowSteps = CreateObjectSet(Of WorkflowStep)("WorkflowSteps")
            End If
            Return _WorkflowSteps
        End Get
    End Property
    Private _WorkflowSteps As ObjectSet(Of WorkflowStep)

    Public ReadOnly Property WorkflowTaskSteps() As ObjectSet(Of WorkflowTaskStep)
        Get
            If _WorkflowTaskSteps Is Nothing Then
                _WorkflowTaskSteps = CreateObjectSet(Of WorkflowTaskStep)("WorkflowTaskSteps")
            End If
            Return _WorkflowTaskSteps
        End Get
    End Property
    Private _WorkflowTaskSteps As ObjectSet(Of WorkflowTaskStep)

    Public ReadOnly Property Departments() As ObjectSet(Of Department)
        Get
            If _Departments Is Nothing Then
                _Departments = CreateObjectSet(Of Department)("Departments")
            End If
            Return _Departments
        End Get
    End Property
    Private _Departments As ObjectSet(Of Department)

    Public ReadOnly Property WorkflowSchemaTasks() As ObjectSet(Of WorkflowSchemaTask)
        Get
            If _WorkflowSchemaTasks Is Nothing Then
                _WorkflowSchemaTasks = CreateObjectSet(Of WorkflowSchemaTask)("WorkflowSchemaTasks")
            End If
            Return _WorkflowSchemaTasks
        End Get
    End Property
    Private _WorkflowSchemaTasks As ObjectSet(Of WorkflowSchemaTask)

    ''' <summary>
    ''' The property is plural (ePackageDocumentTaxes) while the type is ePackageDocumentTax,
    ''' following the same set-versus-type split as Checkouts.
    ''' </summary>
    Public ReadOnly Property ePackageDocumentTaxes() As ObjectSet(Of ePackageDocumentTax)
        Get
            If _ePackageDocumentTaxes Is Nothing Then
                _ePackageDocumentTaxes = CreateObjectSet(Of ePackageDocumentTax)("ePackageDocumentTaxes")
            End If
            Return _ePackageDocumentTaxes
        End Get
    End Property
    Private _ePackageDocumentTaxes As ObjectSet(Of ePackageDocumentTax)

    Public ReadOnly Property FeeInputs() As ObjectSet(Of FeeInput)
        Get
            If _FeeInputs Is Nothing Then
                _FeeInputs = CreateObjectSet(Of FeeInput)("FeeInputs")
            End If
            Return _FeeInputs
        End Get
    End Property
    Private _FeeInputs As ObjectSet(Of FeeInput)

    Public ReadOnly Property FeeStructures() As ObjectSet(Of FeeStructure)
        Get
            If _FeeStructures Is Nothing Then
                _FeeStructures = CreateObjectSet(Of FeeStructure)("FeeStructures")
            End If
            Return _FeeStructures
        End Get
    End Property
    Private _FeeStructures As ObjectSet(Of FeeStructure)

    ''' <summary>
    ''' TemporaryERecordingDocumentFields and the field types set below follow the same lazy
    ''' creation as every other set.
    ''' </summary>
    Public ReadOnly Property TemporaryERecordingDocumentFields() As ObjectSet(Of TemporaryERecordingDocumentField)
        Get
            If _TemporaryERecordingDocumentFields Is Nothing Then
                _TemporaryERecordingDocumentFields = CreateObjectSet(Of TemporaryERecordingDocumentField)("TemporaryERecordingDocumentFields")
            End If
            Return _TemporaryERecordingDocumentFields
        End Get
    End Property
    Private _TemporaryERecordingDocumentFields As ObjectSet(Of TemporaryERecordingDocumentField)

    Public ReadOnly Property TemporaryERecordingDocumentFieldTypes() As ObjectSet(Of TemporaryERecordingDocumentFieldType)
        Get
            If _TemporaryERecordingDocumentFieldTypes Is Nothing Then
                _TemporaryERecordingDocumentFieldTypes = CreateObjectSet(Of TemporaryERecordingDocumentFieldType)("TemporaryERecordingDocumentFieldTypes")
            End If
            Return _TemporaryERecordingDocumentFieldTypes
        End Get
    End Property
    ''' <summary>
    ''' Last cached set field; the context holds one such field per entity set property.
    ''' </summary>
    Private _TemporaryERecordingDocumentFieldTypes As ObjectSet(Of TemporaryERecordingDocumentFieldType)

    ''' <summary>
    ''' Each AddTo method passes the entity set name to AddObject, which puts the entity in the
    ''' Added state; nothing is written until SaveChanges runs on this context.
    ''' </summary>
    Public Sub AddToePackage(ByVal ePackage As ePackage)
        ' The set name string repeats the one in the matching property; renaming a set means
        ' changing both strings.
        MyBase.AddObject("ePackage", ePackage)
    End Sub

    Public Sub AddToePackageHistory(ByVal ePackageHistory As ePackageHistory)
        MyBase.AddObject("ePackageHistory", ePackageHistory)
    End Sub

    Public Sub AddToePackageRejections(ByVal ePackageRejections As ePackageRejections)
        MyBase.AddObject("ePackageRejections", ePackageRejections)
    End Sub

    Public Sub AddToePackageStatus(ByVal ePackageStatus As ePackageStatus)
        MyBase.AddObject("ePackageStatus", ePackageStatus)
    End Sub

    Public Sub AddToePackageXML(ByVal ePackageXML As ePackageXML)
        MyBase.AddObject("ePackageXML", ePackageXML)
    End Sub

    Public Sub AddToInstruments(ByVal instruments As Instruments)
        MyBase.AddObject("Instruments", instruments)
    End Sub

    Public Sub AddToeVendors(ByVal eVendors As eVendors)
        MyBase.AddObject("eVendors", eVendors)
    End Sub

    ''' <summary>
    ''' Uses the set name Checkouts, not the type name Checkout, matching the property above.
    ''' </summary>
    Public Sub AddToCheckouts(ByVal checkout As Checkout)
        MyBase.AddObject("Checkouts", checkout)
    End Sub

    Public Sub AddToUsers(ByVal user As User)
        MyBase.AddObject("Users", user)
    End Sub

    Public Sub AddToDocInstruments(ByVal docInstrument As DocInstrument)
        MyBase.AddObject("DocInstruments", docInstrument)
    End Sub

    Public Sub AddToDocuments(ByVal document As Document)
        MyBase.AddObject("Documents", document)
    End Sub

    Public Sub AddToFeeItems(ByVal feeItem As FeeItem)
        MyBase.AddObject("FeeItems", feeItem)
    End Sub

    Public Sub AddToTransactions(ByVal transaction As Transaction)
        MyBase.AddObject("Transactions", transaction)
    End Sub

    ''' <summary>
    ''' Adds to the Images set; images meant for ePackageImages need AddToePackageImages instead.
    ''' </summary>
    Public Sub AddToImages(ByVal image As Image)
        MyBase.AddObject("Images", image)
    End Sub

    Public Sub AddToePackageDocuments(ByVal ePackageDocument As ePackageDocument)
        MyBase.AddObject("ePackageDocuments", ePackageDocument)
    End Sub

    Public Sub AddToeRejectionReasons(ByVal eRejectionReason As eRejectionReason)
        MyBase.AddObject("eRejectionReasons", eRejectionReason)
    End Sub

    Public Sub AddToReceipts(ByVal receipt As Receipt)
        MyBase.AddObject("Receipts", receipt)
    End Sub

    Public Sub AddToWorkflowTasks(ByVal workflowTask As WorkflowTask)
        MyBase.AddObject("WorkflowTasks", workflowTask)
    End Sub

    Public Sub AddToUserWorkflowTasks(ByVal userWorkflowTask As UserWorkflowTask)
        MyBase.AddObject("UserWorkflowTasks", userWorkflowTask)
    End Sub

    Public Sub AddToActionItems(ByVal actionItem As ActionItem)
        MyBase.AddObject("ActionItems", actionItem)
    End Sub

    ''' <summary>
    ''' Stages a new ePackageImage row; the row can be read back by ID through AImageProvider.FindBy
    ''' once SaveChanges has run.
    ''' </summary>
    Public Sub AddToePackageImages(ByVal ePackageImage As ePackageImage)
        MyBase.AddObject("ePackageImages", ePackageImage)
    End Sub

    Public Sub AddToWorkflowTaskActionItems(ByVal workflowTaskActionItem As WorkflowTaskActionItem)
        MyBase.AddObject("WorkflowTaskActionItems", workflowTaskActionItem)
    End Sub

    Public Sub AddToWorkflowSteps(ByVal workflowStep As WorkflowStep)
        MyBase.AddObject("WorkflowSteps", workflowStep)
    End Sub

    Public Sub AddToWorkflowTaskSteps(ByVal workflowTaskStep As WorkflowTaskStep)
        MyBase.AddObject("WorkflowTaskSteps", workflowTaskStep)
    End Sub

    Public Sub AddToDepartments(ByVal department As Department)
        MyBase.AddObject("Departments", department)
    End Sub

    Public Sub AddToWorkflowSchemaTasks(ByVal workflowSchemaTask As WorkflowSchemaTask)
        MyBase.AddObject("WorkflowSchemaTasks", workflowSchemaTask)
    End Sub

    ''' <summary>
    ''' Set name ePackageDocumentTaxes, plural, though the parameter type is singular.
    ''' </summary>
    Public Sub AddToePackageDocumentTaxes(ByVal ePackageDocumentTax As ePackageDocumentTax)
        MyBase.AddObject("ePackageDocumentTaxes", ePackageDocumentTax)
    End Sub

    Public Sub AddToFeeInputs(ByVal feeInput As FeeInput)
        MyBase.AddObject("FeeInputs", feeInput)
    End Sub

    Public Sub AddToFeeStructures(ByVal feeStructure As FeeStructure)
        MyBase.AddObject("FeeStructures", feeStructure)
    End Sub

    Public Sub AddToTemporaryERecordingDocumentFields(ByVal temporaryERecordingDocumentField As TemporaryERecordingDocumentField)
        MyBase.AddObject("TemporaryERecordingDocumentFields", temporaryERecordingDocumentField)
    End Sub

    Public Sub AddToTemporaryERecordingDocumentFieldTypes(ByVal temporaryERecordingDocumentFieldType As TemporaryERecordingDocumentFieldType)
        ' Last AddTo method; every entity set property above has a matching AddTo method.
        MyBase.AddObject("TemporaryERecordingDocumentFieldTypes", temporaryERecordingDocumentFieldType)
    End Sub

End Class

#End Region

#Region "Entities"

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ActionItem")> _
<Serializable(), _
 DataContract(IsReference:=True)> _
Public Class ActionItem
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ActionItem object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="title">Initial value of the Title property.</param>
    Public Shared Function CreateActionItem(id As Int32, title As String) As ActionItem
        ' The factory fills only the properties that are not nullable; Active, Sort and Type stay
        ' Nothing. The class carries Serializable and DataContract with IsReference set to True,
        ' so serializers keep object references, letting graphs with shared or circular references
        ' round-trip.
        Dim newActionItem As New ActionItem()
        newActionItem.ID = id
        ' Goes through the Title setter, so CreateActionItem(5, Nothing) throws a
        ' ConstraintException from SetValidValue.
        newActionItem.Title = title
        Return newActionItem
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMember()> _
    Public Property ID() As Int32
        Get
            ' Key property; the getter returns the backing field without touching the change
            ' tracker.
            Return _ID
        End Get
        Set(value As Int32)
            ' Assigning the current value returns early, so setting the same key on a tracked
            ' entity raises no change notification; Entity Framework rejects real changes to key
            ' values of tracked entities.
            If (_ID = value) Then
                Return
            End If
            ' Changing is reported before the field is written and Changed after it, so the
            ' tracker can capture the original value first; reversing the order would lose that
            ' value.
            ReportPropertyChanging("ID")
            ' For a non-nullable Int32 SetValidValue returns the value unchanged; the name is
            ' passed for error reporting.
            _ID = StructuralObject.SetValidValue(value, "ID")
            ReportPropertyChanged("ID")
        End Set
    End Property
    Private _ID As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(value As String)
            ' Non-key setters have no equality check, so every assignment, even of the same value,
            ' raises both notifications.
            ReportPropertyChanging("Title")
            ' The False argument marks Title as required: a Nothing value makes SetValidValue
            ' throw a ConstraintException before the field changes.
            _Title = StructuralObject.SetValidValue(value, False, "Title")
            ReportPropertyChanged("Title")
        End Set
    End Property
    Private _Title As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Active() As Nullable(Of Boolean)
        Get
            Return _Active
        End Get
        Set(value As Nullable(Of Boolean))
            ReportPropertyChanging("Active")
            ' Nullable(Of Boolean) accepts Nothing, matching the IsNullable flag in the attribute.
            _Active = StructuralObject.SetValidValue(value, "Active")
            ReportPropertyChanged("Active")
        End Set
    End Property
    Private _Active As Nullable(Of Boolean)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Sort() As Nullable(Of Int32)
        Get
            Return _Sort
        End Get
        Set(value As Nullable(Of Int32))
            ReportPropertyChanging("Sort")
            ' Sort is optional; Nothing is stored as is.
            _Sort = StructuralObject.SetValidValue(value, "Sort")
            ReportPropertyChanged("Sort")
        End Set
    End Property
    Private _Sort As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Type() As Nullable(Of Int32)
        Get
            Return _Type
        End Get
        Set(value As Nullable(Of Int32))
            ReportPropertyChanging("Type")
            ' Type is an optional Int32 and follows the same notify, validate, notify order.
            _Type = StructuralObject.SetValidValue(value, "Type")
            ReportPropertyChanged("Type")
        End Set
    End Property
    Private _Type As Nullable(Of Int32)

#End Region

End Class

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Checkout")> _
<Serializable(), _
 DataContract(IsReference:=True)> _
Public Class Checkout
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new Checkout object.
    ''' </summary>
    ''' <param name="checkoutID">Initial value of the CheckoutID property.</param>
    ''' <param name="itemID">Initial value of the ItemID property.</param>
    ''' <param name="itemType">Initial value of the ItemType property.</param>
    ''' <param name="expiration">Initial value of the Expiration property.</param>
    ''' <param name="checkedOut">Initial value of the CheckedOut property.</param>
    Public Shared Function CreateCheckout(checkoutID As Int32, itemID As Int32, itemType As Int32, expiration As DateTime, checkedOut As Boolean) As Checkout
        ' Sets the five properties that are not nullable; UserId, Workstation and ApplicationId
        ' are left as Nothing and can be assigned later.
        Dim newCheckout As New Checkout()
        newCheckout.CheckoutID = checkoutID
        newCheckout.ItemID = itemID
        newCheckout.ItemType = itemType
        ' Expiration is a DateTime with no nullable form here, so a caller building a Checkout
        ' without the factory keeps DateTime's default unless it is assigned.
        newCheckout.Expiration = expiration
        newCheckout.CheckedOut = checkedOut
        Return newCheckout
    End Function

#End Region
#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMember()> _
    Public Property CheckoutID() As Int32
        Get
            Return _CheckoutID
        End Get
        Set(value As Int32)
            ' Same key guard as ActionItem.ID: an unchanged CheckoutID exits before any change
            ' notification.
            If (_CheckoutID = value) Then
                Return
            End If
            ReportPropertyChanging("CheckoutID")
            _CheckoutID = StructuralObject.SetValidValue(value, "CheckoutID")
            ReportPropertyChanged("CheckoutID")
        End Set
    End Property
    Private _CheckoutID As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ItemID() As Int32
        Get
            Return _ItemID
        End Get
        Set(value As Int32)
            ' ItemID is not part of the key, so it is reported as changed even when the value is
            ' the same.
            ReportPropertyChanging("ItemID")
            _ItemID = StructuralObject.SetValidValue(value, "ItemID")
            ReportPropertyChanged("ItemID")
        End Set
    End Property
    Private _ItemID As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ItemType() As Int32
        Get
            Return _ItemType
        End Get
        Set(value As Int32)
            ' ItemType pairs with ItemID; both are required Int32 values set by the factory.
            ReportPropertyChanging("ItemType")
            _ItemType = StructuralObject.SetValidValue(value, "ItemType")
            ReportPropertyChanged("ItemType")
        End Set
    End Property
    Private _ItemType As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Expiration() As DateTime
        Get
            Return _Expiration
        End Get
        Set(value As DateTime)
            ReportPropertyChanging("Expiration")
            _Expiration = StructuralObject.SetValidValue(value, "Expiration")
            ReportPropertyChanged("Expiration")
        End Set
    End Property
    Private _Expiration As DateTime

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property CheckedOut() As Boolean
        Get
            Return _CheckedOut
        End Get
        Set(value As Boolean)
            ReportPropertyChanging("CheckedOut")
            ' CheckedOut is a required Boolean; its default of False holds until it is assigned.
            _CheckedOut = StructuralObject.SetValidValue(value, "CheckedOut")
            ReportPropertyChanged("CheckedOut")
        End Set
    End Property
    Private _CheckedOut As Boolean

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property UserId() As Nullable(Of Int32)
        Get
            Return _UserId
        End Get
        Set(value As Nullable(Of Int32))
            ' UserId may be Nothing, so a checkout need not name a user.
            ReportPropertyChanging("UserId")
            _UserId = StructuralObject.SetValidValue(value, "UserId")
            ReportPropertyChanged("UserId")
        End Set
    End Property
    Private _UserId As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Workstation() As String
        Get
            Return _Workstation
        End Get
        Set(value As String)
            ReportPropertyChanging("Workstation")
            ' The True argument lets Workstation be Nothing; contrast with Title on ActionItem,
            ' where False makes it required.
            _Workstation = StructuralObject.SetValidValue(value, True, "Workstation")
            ReportPropertyChanged("Workstation")
        End Set
    End Property
    Private _Workstation As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ApplicationId() As String
        Get
            Return _ApplicationId
        End Get
        Set(value As String)
            ReportPropertyChanging("ApplicationId")
            ' ApplicationId is an optional string like Workstation and goes through the same
            ' nullable validation.
            _ApplicationId = StructuralObject.SetValidValue(value, True, "ApplicationId")
            ReportPropertyChanged("ApplicationId")
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the last property of Checkout; every field in these entities is written
    ''' only through its property setter.
    ''' </summary>
    Private _ApplicationId As String

#End Region

End Class

#End Region
