' Maps one row of the Instruments entity type in the eRecordingModel conceptual model to an Entity
' Framework EntityObject. It holds an integer key, nullable integers, nullable strings, nullable
' Booleans and four non-nullable Booleans. CreateInstruments builds a detached instance by passing
' the key and those four flags through their setters, and leaves every other property Nothing.
' Each setter runs the same sequence, Changing hook, ReportPropertyChanging, SetValidValue into
' the backing field, ReportPropertyChanged, Changed hook, so the change tracker and
' PropertyChanged listeners see each write. Only the key setter skips a write of an equal value.
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Data.Entity.Core.EntityClient


<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Instruments"),  _
 SerializableAttribute(),  _
 DataContractAttribute(IsReference:=true)>  _
Partial Public Class Instruments
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new Instruments object.
    '''</summary>
    '''<param name="instrumentID">Initial value of the InstrumentID property.</param>
    '''<param name="canRelease">Initial value of the CanRelease property.</param>
    '''<param name="restricted">Initial value of the Restricted property.</param>
    '''<param name="hasLabelsDefined">Initial value of the HasLabelsDefined property.</param>
    '''<param name="showNotesTab">Initial value of the ShowNotesTab property.</param>
    Public Shared Function CreateInstruments(ByVal instrumentID As Integer, ByVal canRelease As Boolean, ByVal restricted As Boolean, ByVal hasLabelsDefined As Boolean, ByVal showNotesTab As Boolean) As Instruments
        ' The new object has not been attached to any ObjectContext, so its key can be assigned
        ' here freely. The key-change restriction that Entity Framework enforces on tracked
        ' entities does not apply yet.
        Dim instruments As Instruments = New Instruments()
        ' Every backing field starts at its type default, so _InstrumentID is 0 at this point.
        ' CreateInstruments(0, ...) fails the equality guard in the key setter, and no hook or
        ' change report runs. CreateInstruments(5, ...) runs the full setter sequence and stores
        ' 5.
        instruments.InstrumentID = instrumentID
        ' The four Boolean setters have no equality guard. Passing False, when the field already
        ' defaults to False, still runs both partial hooks and both change reports for CanRelease,
        ' Restricted, HasLabelsDefined and ShowNotesTab.
        instruments.CanRelease = canRelease
        instruments.Restricted = restricted
        instruments.HasLabelsDefined = hasLabelsDefined
        instruments.ShowNotesTab = showNotesTab
        ' Only the key and the four NOT NULL flags are set by this method. BookTypeID, Name, Code
        ' and every other nullable property, including all Show...Tab flags except ShowNotesTab,
        ' remain Nothing until the caller assigns them, and Nothing is saved as NULL.
        Return instruments
    End Function
    
    #End Region
    
    #Region "Simple Properties"
    
    ''' <summary>
    ''' EntityKeyProperty:=true makes InstrumentID the identity the ObjectContext uses to match this
    ''' object to its row and to other tracked instances. IsNullable:=false agrees with the plain
    ''' Integer type, which cannot hold Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property InstrumentID() As Integer
        Get
            ' Returns the stored key directly; reading never touches the change tracker.
            Return Me._InstrumentID
        End Get
        Set
            ' The equality guard protects the key. On an attached entity in any state other than
            ' Added, Entity Framework rejects a key change once ReportPropertyChanging is reached.
            ' Re-assigning the current value must therefore skip the whole block to stay harmless,
            ' while a different value still reaches that check and fails.
            If (Me._InstrumentID <> value) Then
                ' The Changing hook runs before anything is reported or written, so it still sees
                ' the old value in _InstrumentID. If it throws, the field keeps its old value and
                ' no notification has been raised.
                Me.OnInstrumentIDChanging(value)
                ' ReportPropertyChanging must come before the field is overwritten. It lets the
                ' change tracker record the original value and raises PropertyChanging for
                ' listeners. The string must equal the property name exactly, or the tracker
                ' cannot find the member.
                Me.ReportPropertyChanging("InstrumentID")
                ' For a non-nullable value type, SetValidValue hands the value back unchanged. Its
                ' use here keeps every setter's storage step the same.
                Me._InstrumentID = StructuralObject.SetValidValue(value, "InstrumentID")
                ' ReportPropertyChanged must follow the write. It marks the member modified for
                ' the change tracker and raises PropertyChanged. Swapping it with the previous
                ' line would report a change before the new value exists.
                Me.ReportPropertyChanged("InstrumentID")
                ' The Changed hook runs last, after listeners have been told, so any body supplied
                ' for it reads the new key.
                Me.OnInstrumentIDChanged
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holds the key, 0 until assigned. The two partial declarations below have empty bodies. A
    ''' Private Sub with the same name and signature in another part of this Partial class supplies
    ''' the real body; if none exists, the calls in the setter do nothing.
    ''' </summary>
    Private _InstrumentID As Integer
    Partial Private Sub OnInstrumentIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnInstrumentIDChanged()
    End Sub
    
    ''' <summary>
    ''' IsNullable:=true permits NULL in the store, and Nothing in this Nullable(Of Integer) stands
    ''' for that NULL. Both directions of load and save keep it as Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property BookTypeID() As System.Nullable(Of Integer)
        Get
            ' Returns Nothing when the column was NULL, so readers must check HasValue before
            ' using Value.
            Return Me._BookTypeID
        End Get
        Set
            ' Unlike InstrumentID, this setter has no equality guard. Assigning 3 when the field
            ' already holds 3 still runs both hooks and both change reports. The same holds for
            ' every non-key property below.
            Me.OnBookTypeIDChanging(value)
            Me.ReportPropertyChanging("BookTypeID")
            ' The Nullable overload of SetValidValue passes Nothing through, so assigning Nothing
            ' clears BookTypeID to NULL rather than raising an error.
            Me._BookTypeID = StructuralObject.SetValidValue(value, "BookTypeID")
            Me.ReportPropertyChanged("BookTypeID")
            Me.OnBookTypeIDChanged
        End Set
    End Property
    Private _BookTypeID As System.Nullable(Of Integer)
    Partial Private Sub OnBookTypeIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnBookTypeIDChanged()
    End Sub
    
    ''' <summary>
    ''' Separate nullable integer column with its own field and hooks. Nothing in this class links
    ''' its value to BookTypeID or to any other property.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property FeeStructureID() As System.Nullable(Of Integer)
        Get
            Return Me._FeeStructureID
        End Get
        Set
            Me.OnFeeStructureIDChanging(value)
            Me.ReportPropertyChanging("FeeStructureID")
            ' Stores whatever the caller passed, Nothing included. No range or existence check on
            ' the integer happens in this class.
            Me._FeeStructureID = StructuralObject.SetValidValue(value, "FeeStructureID")
            Me.ReportPropertyChanged("FeeStructureID")
            Me.OnFeeStructureIDChanged
        End Set
    End Property
    Private _FeeStructureID As System.Nullable(Of Integer)
    Partial Private Sub OnFeeStructureIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnFeeStructureIDChanged()
    End Sub
    
    ''' <summary>
    ''' String is a reference type, so the type itself does not decide whether Nothing is allowed.
    ''' The True passed to SetValidValue in this setter is what lets Name hold Nothing, matching
    ''' IsNullable:=true here.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.OnNameChanging(value)
            Me.ReportPropertyChanging("Name")
            ' With isNullable True, SetValidValue returns the string as given, Nothing included.
            ' Passing False instead would make it throw a ConstraintException whenever the value
            ' is Nothing. No trimming or length check happens at this step.
            Me._Name = StructuralObject.SetValidValue(value, true, "Name")
            Me.ReportPropertyChanged("Name")
            Me.OnNameChanged
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set
            Me.OnCodeChanging(value)
            Me.ReportPropertyChanging("Code")
            ' Follows the same nullable-string rule as Name. An empty string and Nothing stay
            ' distinct values, and both are stored as given.
            Me._Code = StructuralObject.SetValidValue(value, true, "Code")
            Me.ReportPropertyChanged("Code")
            Me.OnCodeChanged
        End Set
    End Property
    Private _Code As String
    Partial Private Sub OnCodeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnCodeChanged()
    End Sub
    
    ''' <summary>
    ''' Nullable Boolean holds three states: True, False and Nothing. Nothing is saved as NULL, not
    ''' as False. Code that compares it with True or False must decide how Nothing should be
    ''' treated.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property IsDocumentType() As System.Nullable(Of Boolean)
        Get
            Return Me._IsDocumentType
        End Get
        Set
            Me.OnIsDocumentTypeChanging(value)
            Me.ReportPropertyChanging("IsDocumentType")
            ' SetValidValue keeps Nothing as Nothing here, so clearing the flag is a real write
            ' that raises both change reports.
            Me._IsDocumentType = StructuralObject.SetValidValue(value, "IsDocumentType")
            Me.ReportPropertyChanged("IsDocumentType")
            Me.OnIsDocumentTypeChanged
        End Set
    End Property
    Private _IsDocumentType As System.Nullable(Of Boolean)
    Partial Private Sub OnIsDocumentTypeChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnIsDocumentTypeChanged()
    End Sub
    
    ''' <summary>
    ''' Party1 and Party2 are independent nullable strings. No code in this class requires either to
    ''' be set or keeps them in step.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Party1() As String
        Get
            Return Me._Party1
        End Get
        Set
            Me.OnParty1Changing(value)
            Me.ReportPropertyChanging("Party1")
            Me._Party1 = StructuralObject.SetValidValue(value, true, "Party1")
            Me.ReportPropertyChanged("Party1")
            Me.OnParty1Changed
        End Set
    End Property
    Private _Party1 As String
    Partial Private Sub OnParty1Changing(ByVal value As String)
    End Sub
    Partial Private Sub OnParty1Changed()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Party2() As String
        Get
            Return Me._Party2
        End Get
        Set
            Me.OnParty2Changing(value)
            Me.ReportPropertyChanging("Party2")
            ' Assigning Party2 reports only the Party2 member; Party1 is neither read nor changed
            ' by this setter.
            Me._Party2 = StructuralObject.SetValidValue(value, true, "Party2")
            Me.ReportPropertyChanged("Party2")
            Me.OnParty2Changed
        End Set
    End Property
    Private _Party2 As String
    Partial Private Sub OnParty2Changing(ByVal value As String)
    End Sub
    Partial Private Sub OnParty2Changed()
    End Sub
    
    ''' <summary>
    ''' The factory does not set Active, so a newly created entity holds Nothing here, not True or
    ''' False, until a caller assigns it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Active() As System.Nullable(Of Boolean)
        Get
            Return Me._Active
        End Get
        Set
            Me.OnActiveChanging(value)
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value, "Active")
            Me.ReportPropertyChanged("Active")
            Me.OnActiveChanged
        End Set
    End Property
    Private _Active As System.Nullable(Of Boolean)
    Partial Private Sub OnActiveChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnActiveChanged()
    End Sub
    
    ''' <summary>
    ''' This is one of the four non-nullable Booleans. CreateInstruments takes it as a parameter so
    ''' that entities built there always carry a deliberate value for this NOT NULL column.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property CanRelease() As Boolean
        Get
            Return Me._CanRelease
        End Get
        Set
            Me.OnCanReleaseChanging(value)
            Me.ReportPropertyChanging("CanRelease")
            Me._CanRelease = StructuralObject.SetValidValue(value, "CanRelease")
            Me.ReportPropertyChanged("CanRelease")
            Me.OnCanReleaseChanged
        End Set
    End Property
    Private _CanRelease As Boolean
    Partial Private Sub OnCanReleaseChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnCanReleaseChanged()
    End Sub
    
    ''' <summary>
    ''' An instance made with New instead of CreateInstruments leaves Restricted at False, the
    ''' Boolean default. That False is what would be saved if the caller never assigns it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Restricted() As Boolean
        Get
            Return Me._Restricted
        End Get
        Set
            Me.OnRestrictedChanging(value)
            Me.ReportPropertyChanging("Restricted")
            ' The Boolean overload of SetValidValue returns the value unchanged; a non-nullable
            ' Boolean cannot be Nothing, so there is no null case to validate.
            Me._Restricted = StructuralObject.SetValidValue(value, "Restricted")
            Me.ReportPropertyChanged("Restricted")
            Me.OnRestrictedChanged
        End Set
    End Property
    Private _Restricted As Boolean
    Partial Private Sub OnRestrictedChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnRestrictedChanged()
    End Sub
    
    ''' <summary>
    ''' A nullable integer like BookTypeID; Nothing is stored as NULL.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property FieldGroupID() As System.Nullable(Of Integer)
        Get
            Return Me._FieldGroupID
        End Get
        Set
            Me.OnFieldGroupIDChanging(value)
            Me.ReportPropertyChanging("FieldGroupID")
            Me._FieldGroupID = StructuralObject.SetValidValue(value, "FieldGroupID")
            Me.ReportPropertyChanged("FieldGroupID")
            Me.OnFieldGroupIDChanged
        End Set
    End Property
    Private _FieldGroupID As System.Nullable(Of Integer)
    Partial Private Sub OnFieldGroupIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnFieldGroupIDChanged()
    End Sub
    
    ''' <summary>
    ''' Each Show...Tab property has its own field, hooks and change reports. Setting one never
    ''' changes another, and no rule here keeps any combination of them consistent.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowMainTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowMainTab
        End Get
        Set
            Me.OnShowMainTabChanging(value)
            Me.ReportPropertyChanging("ShowMainTab")
            Me._ShowMainTab = StructuralObject.SetValidValue(value, "ShowMainTab")
            Me.ReportPropertyChanged("ShowMainTab")
            Me.OnShowMainTabChanged
        End Set
    End Property
    Private _ShowMainTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowMainTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowMainTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowFeeTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowFeeTab
        End Get
        Set
            Me.OnShowFeeTabChanging(value)
            Me.ReportPropertyChanging("ShowFeeTab")
            Me._ShowFeeTab = StructuralObject.SetValidValue(value, "ShowFeeTab")
            Me.ReportPropertyChanged("ShowFeeTab")
            Me.OnShowFeeTabChanged
        End Set
    End Property
    Private _ShowFeeTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowFeeTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowFeeTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowRelatingTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowRelatingTab
        End Get
        Set
            Me.OnShowRelatingTabChanging(value)
            Me.ReportPropertyChanging("ShowRelatingTab")
            Me._ShowRelatingTab = StructuralObject.SetValidValue(value, "ShowRelatingTab")
            Me.ReportPropertyChanged("ShowRelatingTab")
            Me.OnShowRelatingTabChanged
        End Set
    End Property
    Private _ShowRelatingTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowRelatingTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowRelatingTabChanged()
    End Sub
    
    ''' <summary>
    ''' Follows the same three-state pattern as ShowMainTab, and the factory leaves it Nothing.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowLegalsTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowLegalsTab
        End Get
        Set
            Me.OnShowLegalsTabChanging(value)
            Me.ReportPropertyChanging("ShowLegalsTab")
            Me._ShowLegalsTab = StructuralObject.SetValidValue(value, "ShowLegalsTab")
            Me.ReportPropertyChanged("ShowLegalsTab")
            Me.OnShowLegalsTabChanged
        End Set
    End Property
    Private _ShowLegalsTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowLegalsTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowLegalsTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowExtendedTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowExtendedTab
        End Get
        Set
            Me.OnShowExtendedTabChanging(value)
            Me.ReportPropertyChanging("ShowExtendedTab")
            Me._ShowExtendedTab = StructuralObject.SetValidValue(value, "ShowExtendedTab")
            Me.ReportPropertyChanged("ShowExtendedTab")
            Me.OnShowExtendedTabChanged
        End Set
    End Property
    Private _ShowExtendedTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowExtendedTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowExtendedTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowAssessorTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowAssessorTab
        End Get
        Set
            Me.OnShowAssessorTabChanging(value)
            Me.ReportPropertyChanging("ShowAssessorTab")
            Me._ShowAssessorTab = StructuralObject.SetValidValue(value, "ShowAssessorTab")
            Me.ReportPropertyChanged("ShowAssessorTab")
            Me.OnShowAssessorTabChanged
        End Set
    End Property
    Private _ShowAssessorTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowAssessorTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowAssessorTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowCollateralTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowCollateralTab
        End Get
        Set
            Me.OnShowCollateralTabChanging(value)
            Me.ReportPropertyChanging("ShowCollateralTab")
            Me._ShowCollateralTab = StructuralObject.SetValidValue(value, "ShowCollateralTab")
            Me.ReportPropertyChanged("ShowCollateralTab")
            Me.OnShowCollateralTabChanged
        End Set
    End Property
    Private _ShowCollateralTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowCollateralTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowCollateralTabChanged()
    End Sub
    
    ''' <summary>
    ''' DocLabel and DocLabel2 are separate nullable string columns. This class never copies one
    ''' into the other or falls back from one to the other.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property DocLabel() As String
        Get
            Return Me._DocLabel
        End Get
        Set
            Me.OnDocLabelChanging(value)
            Me.ReportPropertyChanging("DocLabel")
            Me._DocLabel = StructuralObject.SetValidValue(value, true, "DocLabel")
            Me.ReportPropertyChanged("DocLabel")
            Me.OnDocLabelChanged
        End Set
    End Property
    Private _DocLabel As String
    Partial Private Sub OnDocLabelChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnDocLabelChanged()
    End Sub
    
    ''' <summary>
    ''' This is a nullable Boolean. Because the factory leaves it unset, a new entity saves NULL
    ''' here unless a caller assigns it.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property LienSearch() As System.Nullable(Of Boolean)
        Get
            Return Me._LienSearch
        End Get
        Set
            Me.OnLienSearchChanging(value)
            Me.ReportPropertyChanging("LienSearch")
            Me._LienSearch = StructuralObject.SetValidValue(value, "LienSearch")
            Me.ReportPropertyChanged("LienSearch")
            Me.OnLienSearchChanged
        End Set
    End Property
    Private _LienSearch As System.Nullable(Of Boolean)
    Partial Private Sub OnLienSearchChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnLienSearchChanged()
    End Sub
    
    ''' <summary>
    ''' Nullable integer column. The value is stored as given, with no lookup against any other
    ''' table in this class.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property WorkflowSchemaID() As System.Nullable(Of Integer)
        Get
            Return Me._WorkflowSchemaID
        End Get
        Set
            Me.OnWorkflowSchemaIDChanging(value)
            Me.ReportPropertyChanging("WorkflowSchemaID")
            Me._WorkflowSchemaID = StructuralObject.SetValidValue(value, "WorkflowSchemaID")
            Me.ReportPropertyChanged("WorkflowSchemaID")
            Me.OnWorkflowSchemaIDChanged
        End Set
    End Property
    Private _WorkflowSchemaID As System.Nullable(Of Integer)
    Partial Private Sub OnWorkflowSchemaIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnWorkflowSchemaIDChanged()
    End Sub
    
    ''' <summary>
    ''' Follows the same storage rules as DocLabel: Nothing is allowed, and the string is kept
    ''' exactly as assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property DocLabel2() As String
        Get
            Return Me._DocLabel2
        End Get
        Set
            Me.OnDocLabel2Changing(value)
            Me.ReportPropertyChanging("DocLabel2")
            Me._DocLabel2 = StructuralObject.SetValidValue(value, true, "DocLabel2")
            Me.ReportPropertyChanged("DocLabel2")
            Me.OnDocLabel2Changed
        End Set
    End Property
    Private _DocLabel2 As String
    Partial Private Sub OnDocLabel2Changing(ByVal value As String)
    End Sub
    Partial Private Sub OnDocLabel2Changed()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SalesReport() As System.Nullable(Of Boolean)
        Get
            Return Me._SalesReport
        End Get
        Set
            Me.OnSalesReportChanging(value)
            Me.ReportPropertyChanging("SalesReport")
            Me._SalesReport = StructuralObject.SetValidValue(value, "SalesReport")
            Me.ReportPropertyChanged("SalesReport")
            Me.OnSalesReportChanged
        End Set
    End Property
    Private _SalesReport As System.Nullable(Of Boolean)
    Partial Private Sub OnSalesReportChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnSalesReportChanged()
    End Sub
    
    ''' <summary>
    ''' The hook names join On to the property name, which gives OneRecordChanging and
    ''' OneRecordChanged here. A partial body must use exactly these names and signatures, or it
    ''' will not be the one these setter calls reach.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property eRecord() As System.Nullable(Of Boolean)
        Get
            Return Me._eRecord
        End Get
        Set
            Me.OneRecordChanging(value)
            Me.ReportPropertyChanging("eRecord")
            Me._eRecord = StructuralObject.SetValidValue(value, "eRecord")
            Me.ReportPropertyChanged("eRecord")
            ' Runs after ReportPropertyChanged, like every Changed hook, so it observes the stored
            ' _eRecord value.
            Me.OneRecordChanged
        End Set
    End Property
    Private _eRecord As System.Nullable(Of Boolean)
    Partial Private Sub OneRecordChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OneRecordChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property MortgageRegistration() As System.Nullable(Of Boolean)
        Get
            Return Me._MortgageRegistration
        End Get
        Set
            Me.OnMortgageRegistrationChanging(value)
            Me.ReportPropertyChanging("MortgageRegistration")
            Me._MortgageRegistration = StructuralObject.SetValidValue(value, "MortgageRegistration")
            Me.ReportPropertyChanged("MortgageRegistration")
            Me.OnMortgageRegistrationChanged
        End Set
    End Property
    Private _MortgageRegistration As System.Nullable(Of Boolean)
    Partial Private Sub OnMortgageRegistrationChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnMortgageRegistrationChanged()
    End Sub
    
    ''' <summary>
    ''' Nullable Boolean with the same three-state rule as the other flags; Nothing is saved as
    ''' NULL.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property PT55() As System.Nullable(Of Boolean)
        Get
            Return Me._PT55
        End Get
        Set
            Me.OnPT55Changing(value)
            Me.ReportPropertyChanging("PT55")
            Me._PT55 = StructuralObject.SetValidValue(value, "PT55")
            Me.ReportPropertyChanged("PT55")
            Me.OnPT55Changed
        End Set
    End Property
    Private _PT55 As System.Nullable(Of Boolean)
    Partial Private Sub OnPT55Changing(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnPT55Changed()
    End Sub
    
    ''' <summary>
    ''' Nullable integer, stored as given. Nothing ties it to FieldGroupID or to WorkflowSchemaID.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property FileNumberGroupID() As System.Nullable(Of Integer)
        Get
            Return Me._FileNumberGroupID
        End Get
        Set
            Me.OnFileNumberGroupIDChanging(value)
            Me.ReportPropertyChanging("FileNumberGroupID")
            Me._FileNumberGroupID = StructuralObject.SetValidValue(value, "FileNumberGroupID")
            Me.ReportPropertyChanged("FileNumberGroupID")
            Me.OnFileNumberGroupIDChanged
        End Set
    End Property
    Private _FileNumberGroupID As System.Nullable(Of Integer)
    Partial Private Sub OnFileNumberGroupIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnFileNumberGroupIDChanged()
    End Sub
    
    ''' <summary>
    ''' This is a non-nullable Boolean, set by CreateInstruments and defaulting to False otherwise.
    ''' Because it has no equality guard, re-assigning the same value still marks it through both
    ''' change reports.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property HasLabelsDefined() As Boolean
        Get
            Return Me._HasLabelsDefined
        End Get
        Set
            Me.OnHasLabelsDefinedChanging(value)
            Me.ReportPropertyChanging("HasLabelsDefined")
            Me._HasLabelsDefined = StructuralObject.SetValidValue(value, "HasLabelsDefined")
            Me.ReportPropertyChanged("HasLabelsDefined")
            Me.OnHasLabelsDefinedChanged
        End Set
    End Property
    Private _HasLabelsDefined As Boolean
    Partial Private Sub OnHasLabelsDefinedChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnHasLabelsDefinedChanged()
    End Sub
    
    ''' <summary>
    ''' Its hooks follow the same On-prefix naming, which yields OneRecordingSchemaIDChanging and
    ''' OneRecordingSchemaIDChanged.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property eRecordingSchemaID() As System.Nullable(Of Integer)
        Get
            Return Me._eRecordingSchemaID
        End Get
        Set
            Me.OneRecordingSchemaIDChanging(value)
            Me.ReportPropertyChanging("eRecordingSchemaID")
            Me._eRecordingSchemaID = StructuralObject.SetValidValue(value, "eRecordingSchemaID")
            Me.ReportPropertyChanged("eRecordingSchemaID")
            Me.OneRecordingSchemaIDChanged
        End Set
    End Property
    Private _eRecordingSchemaID As System.Nullable(Of Integer)
    Partial Private Sub OneRecordingSchemaIDChanging(ByVal value As System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OneRecordingSchemaIDChanged()
    End Sub
    
    ''' <summary>
    ''' Nullable Boolean; a new entity holds Nothing here until it is assigned.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ExportToiDoc() As System.Nullable(Of Boolean)
        Get
            Return Me._ExportToiDoc
        End Get
        Set
            Me.OnExportToiDocChanging(value)
            Me.ReportPropertyChanging("ExportToiDoc")
            Me._ExportToiDoc = StructuralObject.SetValidValue(value, "ExportToiDoc")
            Me.ReportPropertyChanged("ExportToiDoc")
            Me.OnExportToiDocChanged
        End Set
    End Property
    Private _ExportToiDoc As System.Nullable(Of Boolean)
    Partial Private Sub OnExportToiDocChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnExportToiDocChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowBirthTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowBirthTab
        End Get
        Set
            Me.OnShowBirthTabChanging(value)
            Me.ReportPropertyChanging("ShowBirthTab")
            Me._ShowBirthTab = StructuralObject.SetValidValue(value, "ShowBirthTab")
            Me.ReportPropertyChanged("ShowBirthTab")
            Me.OnShowBirthTabChanged
        End Set
    End Property
    Private _ShowBirthTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowBirthTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowBirthTabChanged()
    End Sub
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowDeathTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowDeathTab
        End Get
        Set
            Me.OnShowDeathTabChanging(value)
            Me.ReportPropertyChanging("ShowDeathTab")
            Me._ShowDeathTab = StructuralObject.SetValidValue(value, "ShowDeathTab")
            Me.ReportPropertyChanged("ShowDeathTab")
            Me.OnShowDeathTabChanged
        End Set
    End Property
    Private _ShowDeathTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowDeathTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowDeathTabChanged()
    End Sub
    
    ''' <summary>
    ''' Shares the three-state rule of the other nullable tab flags; Nothing is distinct from False
    ''' when saved.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowCPLTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowCPLTab
        End Get
        Set
            Me.OnShowCPLTabChanging(value)
            Me.ReportPropertyChanging("ShowCPLTab")
            Me._ShowCPLTab = StructuralObject.SetValidValue(value, "ShowCPLTab")
            Me.ReportPropertyChanged("ShowCPLTab")
            Me.OnShowCPLTabChanged
        End Set
    End Property
    Private _ShowCPLTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowCPLTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowCPLTabChanged()
    End Sub
    
    ''' <summary>
    ''' Nullable Boolean, independent of every other Show...Tab flag.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ShowBusinessRegistrationTab() As System.Nullable(Of Boolean)
        Get
            Return Me._ShowBusinessRegistrationTab
        End Get
        Set
            Me.OnShowBusinessRegistrationTabChanging(value)
            Me.ReportPropertyChanging("ShowBusinessRegistrationTab")
            Me._ShowBusinessRegistrationTab = StructuralObject.SetValidValue(value, "ShowBusinessRegistrationTab")
            Me.ReportPropertyChanged("ShowBusinessRegistrationTab")
            Me.OnShowBusinessRegistrationTabChanged
        End Set
    End Property
    Private _ShowBusinessRegistrationTab As System.Nullable(Of Boolean)
    Partial Private Sub OnShowBusinessRegistrationTabChanging(ByVal value As System.Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnShowBusinessRegistrationTabChanged()
    End Sub
    
    ''' <summary>
    ''' ShowNotesTab is the only Show...Tab flag declared as a plain Boolean with IsNullable:=false.
    ''' It can never be Nothing, and CreateInstruments requires it, unlike every other tab flag.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ShowNotesTab() As Boolean
        Get
            Return Me._ShowNotesTab
        End Get
        Set
            Me.OnShowNotesTabChanging(value)
            Me.ReportPropertyChanging("ShowNotesTab")
            Me._ShowNotesTab = StructuralObject.SetValidValue(value, "ShowNotesTab")
            Me.ReportPropertyChanged("ShowNotesTab")
            Me.OnShowNotesTabChanged
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False for instances built with New. The partial hooks below follow the same
    ''' empty-body rule as the others.
    ''' </summary>
    Private _ShowNotesTab As Boolean
    Partial Private Sub OnShowNotesTabChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnShowNotesTabChanged()
    End Sub
    
    #End Region
    
End Class
