' Defines an Entity Framework entity class mapped to the Document type of the eRecordingModel
' conceptual model. Its instances carry one row's scalar values through an ObjectContext and
' through binary or DataContract serialization. Every property follows the same pattern: the
' setter calls ReportPropertyChanging, passes the value through StructuralObject.SetValidValue
' into a private backing field, then calls ReportPropertyChanged. This lets the context capture
' original values and mark the property modified before SaveChanges. DocID is the entity key and
' is the only setter that skips notification when the value is unchanged. The shared
' CreateDocument factory fills the four non-nullable properties, and every other property starts
' as Nothing.
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Data.Entity.Core.Objects
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' Serializable allows binary formatters to copy the object. DataContract with IsReference set
''' makes DataContractSerializer write each instance once and refer back to it afterwards, so shared
''' or cyclic references survive a round trip. Only members marked DataMember are included.
''' </summary>
<Serializable()>
<DataContract(IsReference:=True)>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Document")>
Public Class Document
    Inherits EntityObject

    ''' <summary>
    ''' EntityKeyProperty marks DocID as the entity key, so the context identifies and attaches
    ''' instances by this value. IsNullable False means it always holds an Integer, and it defaults
    ''' to 0 on a new object.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property DocID() As Integer
        Get
            Return _DocID
        End Get
        Set(ByVal value As Integer)
            ' Entity Framework rejects changes to a key property of an entity already tracked as
            ' Unchanged or Modified. This equality guard means assigning the key its current value
            ' raises no notification, so a same-value assignment on an attached entity does not
            ' throw.
            If (_DocID <> value) Then
                ' Changing must be reported before the field is written so the tracker can capture
                ' the original value. ReportPropertyChanged afterwards records the new value and
                ' raises PropertyChanged. The string argument must match the model property name
                ' exactly, because the tracker looks the member up by it.
                ReportPropertyChanging("DocID")
                ' A non-nullable Integer has nothing for SetValidValue to reject, so the value is
                ' returned as passed.
                _DocID = StructuralObject.SetValidValue(value, "DocID")
                ReportPropertyChanged("DocID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter reads this backing field. Writing it directly bypasses ReportPropertyChanging and
    ''' ReportPropertyChanged, so the context would not see the change.
    ''' </summary>
    Private _DocID As Integer

    ''' <summary>
    ''' IsNullable True lets this String hold Nothing. The same rule governs every string property
    ''' in this class except ReturnToSelectionName.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DocNumber() As String
        Get
            Return _DocNumber
        End Get
        Set(ByVal value As String)
            ' Unlike the key setter, this setter and every later one report unconditionally.
            ' Assigning the value a property already holds still passes through the change tracker
            ' and raises PropertyChanged.
            ReportPropertyChanging("DocNumber")
            ' The True argument tells SetValidValue that Nothing is allowed, so both Nothing and
            ' any string pass through unchanged.
            _DocNumber = StructuralObject.SetValidValue(value, True, "DocNumber")
            ReportPropertyChanged("DocNumber")
        End Set
    End Property
    ''' <summary>
    ''' Holds Nothing until assigned, and Entity Framework writes Nothing as a database null.
    ''' </summary>
    Private _DocNumber As String

    ''' <summary>
    ''' Nullable(Of Integer) keeps "no value" (Nothing) distinct from 0. The same holds for the
    ''' other nullable integer properties, such as CustomerID, CreatorID, LastModID and eVendorID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DepartmentID() As Nullable(Of Integer)
        Get
            Return _DepartmentID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DepartmentID")
            ' The Nullable overload of SetValidValue performs no check and returns the value,
            ' Nothing included.
            _DepartmentID = StructuralObject.SetValidValue(value, "DepartmentID")
            ReportPropertyChanged("DepartmentID")
        End Set
    End Property
    Private _DepartmentID As Nullable(Of Integer)

    ''' <summary>
    ''' Date values are stored exactly as given. This class performs no Kind or time-zone conversion
    ''' on this or any other DateTime property.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DocumentDate() As Nullable(Of DateTime)
        Get
            Return _DocumentDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("DocumentDate")
            _DocumentDate = StructuralObject.SetValidValue(value, "DocumentDate")
            ReportPropertyChanged("DocumentDate")
        End Set
    End Property
    Private _DocumentDate As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property RecordDateTime() As Nullable(Of DateTime)
        Get
            Return _RecordDateTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("RecordDateTime")
            _RecordDateTime = StructuralObject.SetValidValue(value, "RecordDateTime")
            ReportPropertyChanged("RecordDateTime")
        End Set
    End Property
    Private _RecordDateTime As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CustomerID() As Nullable(Of Integer)
        Get
            Return _CustomerID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("CustomerID")
            _CustomerID = StructuralObject.SetValidValue(value, "CustomerID")
            ReportPropertyChanged("CustomerID")
        End Set
    End Property
    Private _CustomerID As Nullable(Of Integer)

    ''' <summary>
    ''' ReceiptID is one of the four non-nullable properties, so a Document always holds an Integer
    ''' here. If it is never assigned, it stays at 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property ReceiptID() As Integer
        Get
            Return _ReceiptID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("ReceiptID")
            _ReceiptID = StructuralObject.SetValidValue(value, "ReceiptID")
            ReportPropertyChanged("ReceiptID")
        End Set
    End Property
    Private _ReceiptID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ReceivedFrom() As String
        Get
            Return _ReceivedFrom
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReceivedFrom")
            _ReceivedFrom = StructuralObject.SetValidValue(value, True, "ReceivedFrom")
            ReportPropertyChanged("ReceivedFrom")
        End Set
    End Property
    Private _ReceivedFrom As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ReturnTo() As String
        Get
            Return _ReturnTo
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnTo")
            _ReturnTo = StructuralObject.SetValidValue(value, True, "ReturnTo")
            ReportPropertyChanged("ReturnTo")
        End Set
    End Property
    Private _ReturnTo As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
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

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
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

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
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

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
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

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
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

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DateReturned() As Nullable(Of DateTime)
        Get
            Return _DateReturned
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("DateReturned")
            _DateReturned = StructuralObject.SetValidValue(value, "DateReturned")
            ReportPropertyChanged("DateReturned")
        End Set
    End Property
    Private _DateReturned As Nullable(Of DateTime)

    ''' <summary>
    ''' Pages is also non-nullable. Nothing here checks its range, so a zero or negative count is
    ''' stored as given.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Pages() As Integer
        Get
            Return _Pages
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("Pages")
            _Pages = StructuralObject.SetValidValue(value, "Pages")
            ReportPropertyChanged("Pages")
        End Set
    End Property
    Private _Pages As Integer

    ''' <summary>
    ''' Paid, Consideration and MortgageAmount use Nullable(Of Decimal), so a missing amount
    ''' (Nothing) stays distinct from an amount of 0D.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Paid() As Nullable(Of Decimal)
        Get
            Return _Paid
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ReportPropertyChanging("Paid")
            _Paid = StructuralObject.SetValidValue(value, "Paid")
            ReportPropertyChanged("Paid")
        End Set
    End Property
    Private _Paid As Nullable(Of Decimal)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Notes")
            _Notes = StructuralObject.SetValidValue(value, True, "Notes")
            ReportPropertyChanged("Notes")
        End Set
    End Property
    Private _Notes As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Consideration() As Nullable(Of Decimal)
        Get
            Return _Consideration
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ReportPropertyChanging("Consideration")
            _Consideration = StructuralObject.SetValidValue(value, "Consideration")
            ReportPropertyChanged("Consideration")
        End Set
    End Property
    Private _Consideration As Nullable(Of Decimal)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property UCCDesc() As String
        Get
            Return _UCCDesc
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("UCCDesc")
            _UCCDesc = StructuralObject.SetValidValue(value, True, "UCCDesc")
            ReportPropertyChanged("UCCDesc")
        End Set
    End Property
    Private _UCCDesc As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ReleasedBy() As String
        Get
            Return _ReleasedBy
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReleasedBy")
            _ReleasedBy = StructuralObject.SetValidValue(value, True, "ReleasedBy")
            ReportPropertyChanged("ReleasedBy")
        End Set
    End Property
    Private _ReleasedBy As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property FileNumber() As String
        Get
            Return _FileNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("FileNumber")
            _FileNumber = StructuralObject.SetValidValue(value, True, "FileNumber")
            ReportPropertyChanged("FileNumber")
        End Set
    End Property
    Private _FileNumber As String

    ''' <summary>
    ''' Exempt has three states: True, False and Nothing. The same goes for Charged,
    ''' PrintReturnLabel and eRecorded. Code reading these must handle Nothing, for example with
    ''' GetValueOrDefault, rather than assume False.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Exempt() As Nullable(Of Boolean)
        Get
            Return _Exempt
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("Exempt")
            _Exempt = StructuralObject.SetValidValue(value, "Exempt")
            ReportPropertyChanged("Exempt")
        End Set
    End Property
    Private _Exempt As Nullable(Of Boolean)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Charged() As Nullable(Of Boolean)
        Get
            Return _Charged
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("Charged")
            _Charged = StructuralObject.SetValidValue(value, "Charged")
            ReportPropertyChanged("Charged")
        End Set
    End Property
    Private _Charged As Nullable(Of Boolean)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property TitleNumber() As String
        Get
            Return _TitleNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("TitleNumber")
            _TitleNumber = StructuralObject.SetValidValue(value, True, "TitleNumber")
            ReportPropertyChanged("TitleNumber")
        End Set
    End Property
    Private _TitleNumber As String

    ''' <summary>
    ''' CreateDateTime, CreatorID, LastModDateTime and LastModID are never filled in by this class
    ''' on creation or on change. They hold only what the caller assigns.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CreateDateTime() As Nullable(Of DateTime)
        Get
            Return _CreateDateTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("CreateDateTime")
            _CreateDateTime = StructuralObject.SetValidValue(value, "CreateDateTime")
            ReportPropertyChanged("CreateDateTime")
        End Set
    End Property
    Private _CreateDateTime As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CreatorID() As Nullable(Of Integer)
        Get
            Return _CreatorID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("CreatorID")
            _CreatorID = StructuralObject.SetValidValue(value, "CreatorID")
            ReportPropertyChanged("CreatorID")
        End Set
    End Property
    Private _CreatorID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property LastModDateTime() As Nullable(Of DateTime)
        Get
            Return _LastModDateTime
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("LastModDateTime")
            _LastModDateTime = StructuralObject.SetValidValue(value, "LastModDateTime")
            ReportPropertyChanged("LastModDateTime")
        End Set
    End Property
    Private _LastModDateTime As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property LastModID() As Nullable(Of Integer)
        Get
            Return _LastModID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("LastModID")
            _LastModID = StructuralObject.SetValidValue(value, "LastModID")
            ReportPropertyChanged("LastModID")
        End Set
    End Property
    Private _LastModID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ValidatedDate() As Nullable(Of DateTime)
        Get
            Return _ValidatedDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("ValidatedDate")
            _ValidatedDate = StructuralObject.SetValidValue(value, "ValidatedDate")
            ReportPropertyChanged("ValidatedDate")
        End Set
    End Property
    Private _ValidatedDate As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property PrintReturnLabel() As Nullable(Of Boolean)
        Get
            Return _PrintReturnLabel
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("PrintReturnLabel")
            _PrintReturnLabel = StructuralObject.SetValidValue(value, "PrintReturnLabel")
            ReportPropertyChanged("PrintReturnLabel")
        End Set
    End Property
    Private _PrintReturnLabel As Nullable(Of Boolean)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property eRecorded() As Nullable(Of Boolean)
        Get
            Return _eRecorded
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            ReportPropertyChanging("eRecorded")
            _eRecorded = StructuralObject.SetValidValue(value, "eRecorded")
            ReportPropertyChanged("eRecorded")
        End Set
    End Property
    Private _eRecorded As Nullable(Of Boolean)

    ''' <summary>
    ''' This eVendorID is Nullable(Of Integer), whereas ePackage declares its eVendorID as a plain
    ''' Integer. Code moving the value from here to an ePackage must decide what to do when this one
    ''' is Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property eVendorID() As Nullable(Of Integer)
        Get
            Return _eVendorID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("eVendorID")
            _eVendorID = StructuralObject.SetValidValue(value, "eVendorID")
            ReportPropertyChanged("eVendorID")
        End Set
    End Property
    Private _eVendorID As Nullable(Of Integer)

    ''' <summary>
    ''' DocNumberPadded is stored independently of DocNumber; setting either one leaves the other
    ''' untouched.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DocNumberPadded() As String
        Get
            Return _DocNumberPadded
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("DocNumberPadded")
            _DocNumberPadded = StructuralObject.SetValidValue(value, True, "DocNumberPadded")
            ReportPropertyChanged("DocNumberPadded")
        End Set
    End Property
    Private _DocNumberPadded As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ExpirationDate() As Nullable(Of DateTime)
        Get
            Return _ExpirationDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("ExpirationDate")
            _ExpirationDate = StructuralObject.SetValidValue(value, "ExpirationDate")
            ReportPropertyChanged("ExpirationDate")
        End Set
    End Property
    Private _ExpirationDate As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property MortgageAmount() As Nullable(Of Decimal)
        Get
            Return _MortgageAmount
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ReportPropertyChanging("MortgageAmount")
            _MortgageAmount = StructuralObject.SetValidValue(value, "MortgageAmount")
            ReportPropertyChanged("MortgageAmount")
        End Set
    End Property
    Private _MortgageAmount As Nullable(Of Decimal)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property InternalNotes() As String
        Get
            Return _InternalNotes
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("InternalNotes")
            _InternalNotes = StructuralObject.SetValidValue(value, True, "InternalNotes")
            ReportPropertyChanged("InternalNotes")
        End Set
    End Property
    Private _InternalNotes As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Source() As String
        Get
            Return _Source
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Source")
            _Source = StructuralObject.SetValidValue(value, True, "Source")
            ReportPropertyChanged("Source")
        End Set
    End Property
    Private _Source As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ReturnMethod() As String
        Get
            Return _ReturnMethod
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnMethod")
            _ReturnMethod = StructuralObject.SetValidValue(value, True, "ReturnMethod")
            ReportPropertyChanged("ReturnMethod")
        End Set
    End Property
    Private _ReturnMethod As String

    ''' <summary>
    ''' ReturnToSelectionName is the only non-nullable string in this class, which is why
    ''' CreateDocument takes it as a required argument.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property ReturnToSelectionName() As String
        Get
            Return _ReturnToSelectionName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ReturnToSelectionName")
            ' The False argument makes SetValidValue throw a ConstraintException when value is
            ' Nothing. The field then keeps its previous value, although ReportPropertyChanging
            ' has already been called.
            _ReturnToSelectionName = StructuralObject.SetValidValue(value, False, "ReturnToSelectionName")
            ReportPropertyChanged("ReturnToSelectionName")
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing on a new object even though the model forbids null. It must be assigned,
    ''' for example through CreateDocument, before the entity can be saved.
    ''' </summary>
    Private _ReturnToSelectionName As String

    ''' <summary>
    ''' Create a new Document object.
    ''' </summary>
    ''' <param name="docID">Initial value of the DocID property.</param>
    ''' <param name="receiptID">Initial value of the ReceiptID property.</param>
    ''' <param name="pages">Initial value of the Pages property.</param>
    ''' <param name="returnToSelectionName">Initial value of the ReturnToSelectionName property.</param>
    Public Shared Function CreateDocument(ByVal docID As Integer, ByVal receiptID As Integer, ByVal pages As Integer, ByVal returnToSelectionName As String) As Document
        ' A newly constructed Document is detached from any context, so the key setter below is
        ' not subject to the tracked-key restriction.
        Dim document As Document = New Document()
        ' Because of the equality guard, passing 0 for docID leaves the key at its default 0
        ' without raising any notification.
        document.DocID = docID
        document.ReceiptID = receiptID
        document.Pages = pages
        ' Passing Nothing here throws a ConstraintException from the setter, so the factory never
        ' returns a Document whose ReturnToSelectionName is Nothing.
        document.ReturnToSelectionName = returnToSelectionName
        ' Only the four required properties are set. For example, CreateDocument(0, 7, 3, name)
        ' yields DocID 0, ReceiptID 7, Pages 3 and ReturnToSelectionName set to name, with every
        ' nullable property left as Nothing.
        Return document
    End Function

End Class
