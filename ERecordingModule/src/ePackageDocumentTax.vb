' Defines an Entity Framework entity that holds per-document amounts: two consideration values and
' three tax values. Each row is tied to a package, a document and a sequence number, and is keyed
' by an integer ID. Every property other than the key is nullable, so the factory takes only the
' ID and all other values start as Nothing. Each setter wraps its field write in
' ReportPropertyChanging and ReportPropertyChanged, with optional partial hooks before and after.
' No amount is computed or cross-checked here, so totals, rounding and any relation between
' consideration and tax are left to callers.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageDocumentTax")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageDocumentTax
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageDocumentTax object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    Public Shared Function CreateePackageDocumentTax(ByVal id As Integer) As ePackageDocumentTax
        ' Only the key is required. With id = 0 the key setter sees no change from the default 0,
        ' so its hooks and change reports are skipped.
        Dim ePackageDocumentTax As New ePackageDocumentTax()
        ePackageDocumentTax.ID = id
        Return ePackageDocumentTax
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
            ' The guard skips the whole notification sequence when the new ID equals the stored
            ' one, so reassigning a tracked entity's own key does not reach
            ' ReportPropertyChanging.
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
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ePackageID() As Nullable(Of Integer)
        Get
            ' Returns Nothing when the package ID was never set. Reading .Value on an empty
            ' Nullable throws InvalidOperationException, so test HasValue first.
            Return _ePackageID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' Nothing is a legal value here, so clearing the package ID goes through the same hook
            ' and report sequence as setting it.
            OnePackageIDChanging(value)
            ReportPropertyChanging("ePackageID")
            ' For Nullable(Of Integer), SetValidValue passes both numbers and Nothing through
            ' unchanged, which matches IsNullable:=True in the attribute.
            _ePackageID = StructuralObject.SetValidValue(value, "ePackageID")
            ReportPropertyChanged("ePackageID")
            OnePackageIDChanged()
        End Set
    End Property
    Private _ePackageID As Nullable(Of Integer)
    Partial Private Sub OnePackageIDChanging(ByVal value As Nullable(Of Integer))
    End Sub
    Partial Private Sub OnePackageIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocSequence() As Nullable(Of Integer)
        Get
            ' The property is named DocSequence, not DocumentSequence as on ePackageDocument and
            ' ePackageImage, so model mappings and queries must use this spelling.
            Return _DocSequence
        End Get
        Set(ByVal value As Nullable(Of Integer))
            OnDocSequenceChanging(value)
            ReportPropertyChanging("DocSequence")
            _DocSequence = StructuralObject.SetValidValue(value, "DocSequence")
            ReportPropertyChanged("DocSequence")
            OnDocSequenceChanged()
        End Set
    End Property
    Private _DocSequence As Nullable(Of Integer)
    Partial Private Sub OnDocSequenceChanging(ByVal value As Nullable(Of Integer))
    End Sub
    Partial Private Sub OnDocSequenceChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DocID() As Nullable(Of Integer)
        Get
            ' DocID is nullable here but a required Integer on ePackageDocument. When matching the
            ' two, a comparison with Nothing yields Nothing, which an If treats as False.
            Return _DocID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            OnDocIDChanging(value)
            ReportPropertyChanging("DocID")
            _DocID = StructuralObject.SetValidValue(value, "DocID")
            ReportPropertyChanged("DocID")
            OnDocIDChanged()
        End Set
    End Property
    Private _DocID As Nullable(Of Integer)
    Partial Private Sub OnDocIDChanging(ByVal value As Nullable(Of Integer))
    End Sub
    Partial Private Sub OnDocIDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Consideration() As Nullable(Of Decimal)
        Get
            ' Decimal keeps amounts exact in base ten, so a value such as 0.10 is stored without
            ' the binary rounding that Double would add.
            Return _Consideration
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' No range check is made: zero, negative amounts and Nothing all pass through
            ' SetValidValue unchanged.
            OnConsiderationChanging(value)
            ReportPropertyChanging("Consideration")
            _Consideration = StructuralObject.SetValidValue(value, "Consideration")
            ReportPropertyChanged("Consideration")
            OnConsiderationChanged()
        End Set
    End Property
    Private _Consideration As Nullable(Of Decimal)
    Partial Private Sub OnConsiderationChanging(ByVal value As Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnConsiderationChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property MortgageConsideration() As Nullable(Of Decimal)
        Get
            ' Returned as stored, and Nothing stays distinct from 0. In VB, adding a Nullable(Of
            ' Decimal) that is Nothing to 5D yields Nothing, so sums over rows must decide how to
            ' treat missing amounts.
            Return _MortgageConsideration
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            OnMortgageConsiderationChanging(value)
            ReportPropertyChanging("MortgageConsideration")
            _MortgageConsideration = StructuralObject.SetValidValue(value, "MortgageConsideration")
            ReportPropertyChanged("MortgageConsideration")
            OnMortgageConsiderationChanged()
        End Set
    End Property
    Private _MortgageConsideration As Nullable(Of Decimal)
    Partial Private Sub OnMortgageConsiderationChanging(ByVal value As Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnMortgageConsiderationChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property DeedTax() As Nullable(Of Decimal)
        Get
            ' DeedTax is a stored value, not derived from Consideration. Changing Consideration
            ' leaves it untouched, and no setter in this class writes any other property.
            Return _DeedTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            OnDeedTaxChanging(value)
            ReportPropertyChanging("DeedTax")
            _DeedTax = StructuralObject.SetValidValue(value, "DeedTax")
            ReportPropertyChanged("DeedTax")
            OnDeedTaxChanged()
        End Set
    End Property
    Private _DeedTax As Nullable(Of Decimal)
    Partial Private Sub OnDeedTaxChanging(ByVal value As Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnDeedTaxChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property MortgageTax() As Nullable(Of Decimal)
        Get
            Return _MortgageTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' MortgageTax is independent of MortgageConsideration: each setter writes only its own
            ' field.
            OnMortgageTaxChanging(value)
            ReportPropertyChanging("MortgageTax")
            _MortgageTax = StructuralObject.SetValidValue(value, "MortgageTax")
            ReportPropertyChanged("MortgageTax")
            OnMortgageTaxChanged()
        End Set
    End Property
    Private _MortgageTax As Nullable(Of Decimal)
    Partial Private Sub OnMortgageTaxChanging(ByVal value As Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnMortgageTaxChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property PublicTrustTax() As Nullable(Of Decimal)
        Get
            Return _PublicTrustTax
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' Each amount setter raises its own change pair, so updating all three taxes raises
            ' three PropertyChanging/PropertyChanged pairs in assignment order.
            OnPublicTrustTaxChanging(value)
            ReportPropertyChanging("PublicTrustTax")
            _PublicTrustTax = StructuralObject.SetValidValue(value, "PublicTrustTax")
            ReportPropertyChanged("PublicTrustTax")
            OnPublicTrustTaxChanged()
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing for both factory-made and New-made instances, because the factory never
    ''' assigns it.
    ''' </summary>
    Private _PublicTrustTax As Nullable(Of Decimal)
    Partial Private Sub OnPublicTrustTaxChanging(ByVal value As Nullable(Of Decimal))
    End Sub
    Partial Private Sub OnPublicTrustTaxChanged()
    End Sub

#End Region

End Class
