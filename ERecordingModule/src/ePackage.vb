' Defines the Entity Framework entity class mapped to the ePackage type of the eRecordingModel
' conceptual model, using the same EntityObject pattern as Document. Each setter reports the
' pending change, validates through StructuralObject.SetValidValue into a private field, then
' reports completion. ePackageID is the entity key and, like DocID, is the only property whose
' setter skips notification when the value is unchanged. Six properties are non-nullable, and the
' shared CreateePackage factory takes exactly those six as arguments. Every other property starts
' as Nothing.
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Data.Entity.Core.Objects
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' Serialization works as in Document. The class is binary-serializable, and DataContractSerializer
''' writes each instance once by reference, including only DataMember properties.
''' </summary>
<Serializable()>
<DataContract(IsReference:=True)>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackage")>
Public Class ePackage
    Inherits EntityObject

    ''' <summary>
    ''' Entity key property. The context identifies and attaches tracked ePackage instances by this
    ''' value, which defaults to 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ePackageID() As Integer
        Get
            Return _ePackageID
        End Get
        Set(ByVal value As Integer)
            ' Skipping same-value assignments means re-setting the key of an attached package to
            ' its current value does not trip Entity Framework's rule against modifying a tracked
            ' key.
            If (_ePackageID <> value) Then
                ReportPropertyChanging("ePackageID")
                _ePackageID = StructuralObject.SetValidValue(value, "ePackageID")
                ReportPropertyChanged("ePackageID")
            End If
        End Set
    End Property
    Private _ePackageID As Integer

    ''' <summary>
    ''' Unlike Document.eVendorID, this is a plain non-nullable Integer. An unassigned package
    ''' therefore holds 0 here, never Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property eVendorID() As Integer
        Get
            Return _eVendorID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("eVendorID")
            _eVendorID = StructuralObject.SetValidValue(value, "eVendorID")
            ReportPropertyChanged("eVendorID")
        End Set
    End Property
    Private _eVendorID As Integer

    ''' <summary>
    ''' StatusID is a non-nullable Integer with no range check. Any value is stored, and an
    ''' unassigned package holds 0.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property StatusID() As Integer
        Get
            Return _StatusID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("StatusID")
            _StatusID = StructuralObject.SetValidValue(value, "StatusID")
            ReportPropertyChanged("StatusID")
        End Set
    End Property
    Private _StatusID As Integer

    ''' <summary>
    ''' PackageNumber is one of the two non-nullable strings, so CreateePackage requires it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property PackageNumber() As String
        Get
            Return _PackageNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("PackageNumber")
            ' With False, SetValidValue throws a ConstraintException for Nothing. Once assigned
            ' through this setter, PackageNumber can be an empty string but never Nothing.
            _PackageNumber = StructuralObject.SetValidValue(value, False, "PackageNumber")
            ReportPropertyChanged("PackageNumber")
        End Set
    End Property
    Private _PackageNumber As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property SubmitterName() As String
        Get
            Return _SubmitterName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("SubmitterName")
            _SubmitterName = StructuralObject.SetValidValue(value, True, "SubmitterName")
            ReportPropertyChanged("SubmitterName")
        End Set
    End Property
    Private _SubmitterName As String

    ''' <summary>
    ''' Nullable date, stored as given with no time-zone conversion. Nothing means no value has been
    ''' recorded.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DateTimeReceived() As Nullable(Of DateTime)
        Get
            Return _DateTimeReceived
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ReportPropertyChanging("DateTimeReceived")
            _DateTimeReceived = StructuralObject.SetValidValue(value, "DateTimeReceived")
            ReportPropertyChanged("DateTimeReceived")
        End Set
    End Property
    Private _DateTimeReceived As Nullable(Of DateTime)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property XMLRelativePath() As String
        Get
            Return _XMLRelativePath
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("XMLRelativePath")
            ' XMLRelativePath and XMLFileName are stored separately and never combined in this
            ' class, so code building a full path must join them itself.
            _XMLRelativePath = StructuralObject.SetValidValue(value, True, "XMLRelativePath")
            ReportPropertyChanged("XMLRelativePath")
        End Set
    End Property
    Private _XMLRelativePath As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property XMLFileName() As String
        Get
            Return _XMLFileName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("XMLFileName")
            _XMLFileName = StructuralObject.SetValidValue(value, True, "XMLFileName")
            ReportPropertyChanged("XMLFileName")
        End Set
    End Property
    Private _XMLFileName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property WorkflowTaskID() As Nullable(Of Integer)
        Get
            Return _WorkflowTaskID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("WorkflowTaskID")
            ' Nullable(Of Integer), so Nothing stays distinct from a task ID of 0.
            _WorkflowTaskID = StructuralObject.SetValidValue(value, "WorkflowTaskID")
            ReportPropertyChanged("WorkflowTaskID")
        End Set
    End Property
    Private _WorkflowTaskID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ContactName() As String
        Get
            Return _ContactName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ContactName")
            _ContactName = StructuralObject.SetValidValue(value, True, "ContactName")
            ReportPropertyChanged("ContactName")
        End Set
    End Property
    Private _ContactName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ContactType() As String
        Get
            Return _ContactType
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ContactType")
            _ContactType = StructuralObject.SetValidValue(value, True, "ContactType")
            ReportPropertyChanged("ContactType")
        End Set
    End Property
    Private _ContactType As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ContactValue() As String
        Get
            Return _ContactValue
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ContactValue")
            _ContactValue = StructuralObject.SetValidValue(value, True, "ContactValue")
            ReportPropertyChanged("ContactValue")
        End Set
    End Property
    Private _ContactValue As String

    ''' <summary>
    ''' DocumentCount is stored as given. This class does not derive it from, or check it against,
    ''' any Document objects.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property DocumentCount() As Nullable(Of Integer)
        Get
            Return _DocumentCount
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("DocumentCount")
            _DocumentCount = StructuralObject.SetValidValue(value, "DocumentCount")
            ReportPropertyChanged("DocumentCount")
        End Set
    End Property
    Private _DocumentCount As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property PriorPackageNumber() As String
        Get
            Return _PriorPackageNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("PriorPackageNumber")
            _PriorPackageNumber = StructuralObject.SetValidValue(value, True, "PriorPackageNumber")
            ReportPropertyChanged("PriorPackageNumber")
        End Set
    End Property
    Private _PriorPackageNumber As String

    ''' <summary>
    ''' A plain Boolean, so an unset package reads False rather than Nothing, unlike Document's
    ''' nullable flags.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property IsGovToGov() As Boolean
        Get
            Return _IsGovToGov
        End Get
        Set(ByVal value As Boolean)
            ReportPropertyChanging("IsGovToGov")
            _IsGovToGov = StructuralObject.SetValidValue(value, "IsGovToGov")
            ReportPropertyChanged("IsGovToGov")
        End Set
    End Property
    Private _IsGovToGov As Boolean

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property GovToGovePackageFileName() As String
        Get
            Return _GovToGovePackageFileName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("GovToGovePackageFileName")
            ' Non-nullable like PackageNumber, so Nothing throws a ConstraintException. The check
            ' does not depend on IsGovToGov, so a package with IsGovToGov False still needs a
            ' non-null value here.
            _GovToGovePackageFileName = StructuralObject.SetValidValue(value, False, "GovToGovePackageFileName")
            ReportPropertyChanged("GovToGovePackageFileName")
        End Set
    End Property
    ''' <summary>
    ''' Holds Nothing until the setter runs, even though the model forbids null here.
    ''' </summary>
    Private _GovToGovePackageFileName As String

    ''' <summary>
    ''' Create a new ePackage object.
    ''' </summary>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="eVendorID">Initial value of the eVendorID property.</param>
    ''' <param name="statusID">Initial value of the StatusID property.</param>
    ''' <param name="packageNumber">Initial value of the PackageNumber property.</param>
    ''' <param name="isGovToGov">Initial value of the IsGovToGov property.</param>
    ''' <param name="govToGovePackageFileName">Initial value of the GovToGovePackageFileName property.</param>
    Public Shared Function CreateePackage(ByVal ePackageID As Integer, ByVal eVendorID As Integer, ByVal statusID As Integer, ByVal packageNumber As String, ByVal isGovToGov As Boolean, ByVal govToGovePackageFileName As String) As ePackage
        ' The new package is detached, so setting the key below is not subject to the tracked-key
        ' restriction.
        Dim package As ePackage = New ePackage()
        package.ePackageID = ePackageID
        package.eVendorID = eVendorID
        package.StatusID = statusID
        ' This assignment and the one for govToGovePackageFileName validate as they run. A Nothing
        ' in either makes the factory throw a ConstraintException instead of returning, and
        ' PackageNumber is checked first.
        package.PackageNumber = packageNumber
        package.IsGovToGov = isGovToGov
        package.GovToGovePackageFileName = govToGovePackageFileName
        ' Only the six required values are set. For example, CreateePackage(0, 2, 1, num, False,
        ' fileName) yields ePackageID 0 with no key notification and leaves every nullable
        ' property as Nothing.
        Return package
    End Function

End Class
