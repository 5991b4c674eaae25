Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization

'''<summary>
'''There are no comments for FeeInput in the schema.
'''</summary>
<Global.System.Data.Entity.Core.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeInput")> _
<DataContractAttribute(IsReference:=true)> _
<Serializable()> _
Partial Public Class FeeInput
    Inherits Global.System.Data.Entity.Core.Objects.DataClasses.EntityObject
    '''<summary>
    '''Create a new 'FeeInput' object.
    '''</summary>
    Public Shared Function CreateFeeInput(ByVal feeInputID As Integer) As FeeInput
        Dim newFeeInput As New FeeInput()
        newFeeInput.FeeInputID = feeInputID
        Return newFeeInput
    End Function
    #Region "Primitive Properties"
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),DataMemberAttribute()> _
    Public Property FeeInputID As Integer
        Get
            Return _FeeInputID
        End Get
        Set
            If (_FeeInputID <> value) Then
                OnFeeInputIDChanging(value)
                ReportPropertyChanging("FeeInputID")
                _FeeInputID = StructuralObject.SetValidValue(value, "FeeInputID")
                ReportPropertyChanged("FeeInputID")
                OnFeeInputIDChanged()
            End If
        End Set
    End Property
    Private _FeeInputID As Integer
    Partial Private Sub OnFeeInputIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnFeeInputIDChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set
            OnNameChanging(value)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(value, true, "Name")
            ReportPropertyChanged("Name")
            OnNameChanged()
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property Code As String
        Get
            Return _Code
        End Get
        Set
            OnCodeChanging(value)
            ReportPropertyChanging("Code")
            _Code = StructuralObject.SetValidValue(value, true, "Code")
            ReportPropertyChanged("Code")
            OnCodeChanged()
        End Set
    End Property
    Private _Code As String
    Partial Private Sub OnCodeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnCodeChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property Type As String
        Get
            Return _Type
        End Get
        Set
            OnTypeChanging(value)
            ReportPropertyChanging("Type")
            _Type = StructuralObject.SetValidValue(value, true, "Type")
            ReportPropertyChanged("Type")
            OnTypeChanged()
        End Set
    End Property
    Private _Type As String
    Partial Private Sub OnTypeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnTypeChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property InternalType As String
        Get
            Return _InternalType
        End Get
        Set
            OnInternalTypeChanging(value)
            ReportPropertyChanging("InternalType")
            _InternalType = StructuralObject.SetValidValue(value, true, "InternalType")
            ReportPropertyChanged("InternalType")
            OnInternalTypeChanged()
        End Set
    End Property
    Private _InternalType As String
    Partial Private Sub OnInternalTypeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnInternalTypeChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property SortOrder As Global.System.Nullable(Of Integer)
        Get
            Return _SortOrder
        End Get
        Set
            OnSortOrderChanging(value)
            ReportPropertyChanging("SortOrder")
            _SortOrder = StructuralObject.SetValidValue(value, "SortOrder")
            ReportPropertyChanged("SortOrder")
            OnSortOrderChanged()
        End Set
    End Property
    Private _SortOrder As Global.System.Nullable(Of Integer)
    Partial Private Sub OnSortOrderChanging(ByVal value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnSortOrderChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property MaxLength As Global.System.Nullable(Of Integer)
        Get
            Return _MaxLength
        End Get
        Set
            OnMaxLengthChanging(value)
            ReportPropertyChanging("MaxLength")
            _MaxLength = StructuralObject.SetValidValue(value, "MaxLength")
            ReportPropertyChanged("MaxLength")
            OnMaxLengthChanged()
        End Set
    End Property
    Private _MaxLength As Global.System.Nullable(Of Integer)
    Partial Private Sub OnMaxLengthChanging(ByVal value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnMaxLengthChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property CustomFieldID As Global.System.Nullable(Of Integer)
        Get
            Return _CustomFieldID
        End Get
        Set
            OnCustomFieldIDChanging(value)
            ReportPropertyChanging("CustomFieldID")
            _CustomFieldID = StructuralObject.SetValidValue(value, "CustomFieldID")
            ReportPropertyChanged("CustomFieldID")
            OnCustomFieldIDChanged()
        End Set
    End Property
    Private _CustomFieldID As Global.System.Nullable(Of Integer)
    Partial Private Sub OnCustomFieldIDChanging(ByVal value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnCustomFieldIDChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property LookupGroup As String
        Get
            Return _LookupGroup
        End Get
        Set
            OnLookupGroupChanging(value)
            ReportPropertyChanging("LookupGroup")
            _LookupGroup = StructuralObject.SetValidValue(value, true, "LookupGroup")
            ReportPropertyChanged("LookupGroup")
            OnLookupGroupChanged()
        End Set
    End Property
    Private _LookupGroup As String
    Partial Private Sub OnLookupGroupChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnLookupGroupChanged()
    End Sub

    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),DataMemberAttribute()> _
    Public Property PRIAName As String
        Get
            Return _PRIAName
        End Get
        Set
            OnPRIANameChanging(value)
            ReportPropertyChanging("PRIAName")
            _PRIAName = StructuralObject.SetValidValue(value, true, "PRIAName")
            ReportPropertyChanged("PRIAName")
            OnPRIANameChanged()
        End Set
    End Property
    Private _PRIAName As String
    Partial Private Sub OnPRIANameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnPRIANameChanged()
    End Sub

    #End Region

End Class

'''<summary>
'''There are no comments for FeeItem in the schema.
'''</summary>
<Global.System.Data.Entity.Core.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeItem")> _
<DataContractAttribute(IsReference:=true)> _
<Serializable()> _
Partial Public Class FeeItem
    Inherits Global.System.Data.Entity.Core.Objects.DataClasses.EntityObject
    '''<summary>
    '''Create a new FeeItem object.
    '''</summary>
    '''<param name="feeItemID">Initial value of the FeeItemID property.</param>
    '''<param name="active">Initial value of the Active property.</param>
    '''<param name="separateLineItem">Initial value of the SeparateLineItem property.</param>
    '''<param name="mortgageRegReport">Initial value of the MortgageRegReport property.</param>
    Public Shared Function CreateFeeItem(ByVal feeItemID As Integer, ByVal active As Boolean, ByVal separateLineItem As Boolean, ByVal mortgageRegReport As Boolean) As FeeItem
        Dim newFeeItem As New FeeItem()
        newFeeItem.FeeItemID = feeItemID
        newFeeItem.Active = active
        newFeeItem.SeparateLineItem = separateLineItem
        newFeeItem.MortgageRegReport = mortgageRegReport
        Return newFeeItem
    End Function
    #Region "Primitive Properties"
    '''<summary>
    '''There are no comments for Property FeeItemID in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),  _
     DataMemberAttribute()>  _
    Public Property FeeItemID() As Integer
        Get
            Return Me._FeeItemID
        End Get
        Set
            If (Me._FeeItemID <> value) Then
                Me.OnFeeItemIDChanging(value)
                Me.ReportPropertyChanging("FeeItemID")
                Me._FeeItemID = StructuralObject.SetValidValue(value, "FeeItemID")
                Me.ReportPropertyChanged("FeeItemID")
                Me.OnFeeItemIDChanged()
            End If
        End Set
    End Property
    Private _FeeItemID As Integer
    Partial Private Sub OnFeeItemIDChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnFeeItemIDChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property FeeStructureID in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),  _
     DataMemberAttribute()>  _
    Public Property FeeStructureID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._FeeStructureID
        End Get
        Set
            Me.OnFeeStructureIDChanging(value)
            Me.ReportPropertyChanging("FeeStructureID")
            Me._FeeStructureID = StructuralObject.SetValidValue(value, "FeeStructureID")
            Me.ReportPropertyChanged("FeeStructureID")
            Me.OnFeeStructureIDChanged()
        End Set
    End Property
    Private _FeeStructureID As Global.System.Nullable(Of Integer)
    Partial Private Sub OnFeeStructureIDChanging(ByVal value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnFeeStructureIDChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property AccountID in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),  _
     DataMemberAttribute()>  _
    Public Property AccountID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._AccountID
        End Get
        Set
            Me.OnAccountIDChanging(value)
            Me.ReportPropertyChanging("AccountID")
            Me._AccountID = StructuralObject.SetValidValue(value, "AccountID")
            Me.ReportPropertyChanged("AccountID")
            Me.OnAccountIDChanged()
        End Set
    End Property
    Private _AccountID As Global.System.Nullable(Of Integer)
    Partial Private Sub OnAccountIDChanging(ByVal value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnAccountIDChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property Name in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),  _
     DataMemberAttribute()>  _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set
            Me.OnNameChanging(value)
            Me.ReportPropertyChanging("Name")
            Me._Name = StructuralObject.SetValidValue(value, true, "Name")
            Me.ReportPropertyChanged("Name")
            Me.OnNameChanged()
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property Formula in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),  _
     DataMemberAttribute()>  _
    Public Property Formula() As String
        Get
            Return Me._Formula
        End Get
        Set
            Me.OnFormulaChanging(value)
            Me.ReportPropertyChanging("Formula")
            Me._Formula = StructuralObject.SetValidValue(value, true, "Formula")
            Me.ReportPropertyChanged("Formula")
            Me.OnFormulaChanged()
        End Set
    End Property
    Private _Formula As String
    Partial Private Sub OnFormulaChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnFormulaChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property Active in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False),  _
     DataMemberAttribute()>  _
    Public Property Active() As Boolean
        Get
            Return Me._Active
        End Get
        Set
            Me.OnActiveChanging(value)
            Me.ReportPropertyChanging("Active")
            Me._Active = StructuralObject.SetValidValue(value, "Active")
            Me.ReportPropertyChanged("Active")
            Me.OnActiveChanged()
        End Set
    End Property
    Private _Active As Boolean
    Partial Private Sub OnActiveChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnActiveChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property LabelCode in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),  _
     DataMemberAttribute()>  _
    Public Property LabelCode() As String
        Get
            Return Me._LabelCode
        End Get
        Set
            Me.OnLabelCodeChanging(value)
            Me.ReportPropertyChanging("LabelCode")
            Me._LabelCode = StructuralObject.SetValidValue(value, true, "LabelCode")
            Me.ReportPropertyChanged("LabelCode")
            Me.OnLabelCodeChanged()
        End Set
    End Property
    Private _LabelCode As String
    Partial Private Sub OnLabelCodeChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnLabelCodeChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property SeparateLineItem in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False),  _
     DataMemberAttribute()>  _
    Public Property SeparateLineItem() As Boolean
        Get
            Return Me._SeparateLineItem
        End Get
        Set
            Me.OnSeparateLineItemChanging(value)
            Me.ReportPropertyChanging("SeparateLineItem")
            Me._SeparateLineItem = StructuralObject.SetValidValue(value, "SeparateLineItem")
            Me.ReportPropertyChanged("SeparateLineItem")
            Me.OnSeparateLineItemChanged()
        End Set
    End Property
    Private _SeparateLineItem As Boolean
    Partial Private Sub OnSeparateLineItemChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnSeparateLineItemChanged()
    End Sub
    
    '''<summary>
    '''There are no comments for Property MortgageRegReport in the schema.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False),  _
     DataMemberAttribute()>  _
    Public Property MortgageRegReport() As Boolean
        Get
            Return Me._MortgageRegReport
        End Get
        Set
            Me.OnMortgageRegReportChanging(value)
            Me.ReportPropertyChanging("MortgageRegReport")
            Me._MortgageRegReport = StructuralObject.SetValidValue(value, "MortgageRegReport")
            Me.ReportPropertyChanged("MortgageRegReport")
            Me.OnMortgageRegReportChanged()
        End Set
    End Property
    Private _MortgageRegReport As Boolean
    Partial Private Sub OnMortgageRegReportChanging(ByVal value As Boolean)
    End Sub
    Partial Private Sub OnMortgageRegReportChanged()
    End Sub
    
    #End Region
    
End Class

'''<summary>
'''No Metadata Documentation available.
'''</summary>
<Global.System.Data.Entity.Core.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="FeeStructure")>  _
<Global.System.Serializable(),  _
 DataContractAttribute(IsReference:=true)>  _
Partial Public Class FeeStructure
    Inherits Global.System.Data.Entity.Core.Objects.DataClasses.EntityObject
    '''<summary>
    '''Create a new FeeStructure object.
    '''</summary>
    '''<param name="feeStructureID">Initial value of the FeeStructureID property.</param>
    '''<param name="requirePagesInput">Initial value of the RequirePagesInput property.</param>
    Public Shared Function CreateFeeStructure(ByVal feeStructureID As Global.System.Int32, ByVal requirePagesInput As Global.System.Boolean) As FeeStructure
        Dim newFeeStructure As FeeStructure = New FeeStructure()
        newFeeStructure.FeeStructureID = feeStructureID
        newFeeStructure.RequirePagesInput = requirePagesInput
        Return newFeeStructure
    End Function
    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property FeeStructureID() As Global.System.Int32
        Get
            Return Me._FeeStructureID
        End Get
        Set
            If (Me._FeeStructureID <> value) Then
                Me.OnFeeStructureIDChanging(value)
                Me.ReportPropertyChanging("FeeStructureID")
                Me._FeeStructureID = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "FeeStructureID")
                Me.ReportPropertyChanged("FeeStructureID")
                Me.OnFeeStructureIDChanged()
            End If
        End Set
    End Property
    Private _FeeStructureID As Global.System.Int32
    Partial Private Sub OnFeeStructureIDChanging(ByVal value As Global.System.Int32)
    End Sub
    Partial Private Sub OnFeeStructureIDChanged()
    End Sub
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Name() As Global.System.String
        Get
            Return Me._Name
        End Get
        Set
            Me.OnNameChanging(value)
            Me.ReportPropertyChanging("Name")
            Me._Name = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, true, "Name")
            Me.ReportPropertyChanged("Name")
            Me.OnNameChanged()
        End Set
    End Property
    Private _Name As Global.System.String
    Partial Private Sub OnNameChanging(ByVal value As Global.System.String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Active() As Global.System.Nullable(Of Global.System.Boolean)
        Get
            Return Me._Active
        End Get
        Set
            Me.OnActiveChanging(value)
            Me.ReportPropertyChanging("Active")
            Me._Active = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "Active")
            Me.ReportPropertyChanged("Active")
            Me.OnActiveChanged()
        End Set
    End Property
    Private _Active As Global.System.Nullable(Of Global.System.Boolean)
    Partial Private Sub OnActiveChanging(ByVal value As Global.System.Nullable(Of Global.System.Boolean))
    End Sub
    Partial Private Sub OnActiveChanged()
    End Sub
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property RequirePagesInput() As Global.System.Boolean
        Get
            Return Me._RequirePagesInput
        End Get
        Set
            Me.OnRequirePagesInputChanging(value)
            Me.ReportPropertyChanging("RequirePagesInput")
            Me._RequirePagesInput = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "RequirePagesInput")
            Me.ReportPropertyChanged("RequirePagesInput")
            Me.OnRequirePagesInputChanged()
        End Set
    End Property
    Private _RequirePagesInput As Global.System.Boolean
    Partial Private Sub OnRequirePagesInputChanging(ByVal value As Global.System.Boolean)
    End Sub
    Partial Private Sub OnRequirePagesInputChanged()
    End Sub
    
    #End Region
    
End Class

'''<summary>
'''No Metadata Documentation available.
'''</summary>
<Global.System.Data.Entity.Core.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="Image")> _
<Serializable()> _
<DataContractAttribute(IsReference:=True)> _
Partial Public Class Image
    Inherits Global.System.Data.Entity.Core.Objects.DataClasses.EntityObject
    '''<summary>
    '''Create a new Image object.
    '''</summary>
    '''<param name="imageID">Initial value of the ImageID property.</param>
    Public Shared Function CreateImage(ByVal imageID As Global.System.Int32) As Image
        Dim newImage As Image = New Image()
        newImage.ImageID = imageID
        Return newImage
    End Function
    #Region "Primitive Properties"

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     DataMemberAttribute()>
    Public Property ImageID() As Global.System.Int32
        Get
            Return Me._ImageID
        End Get
        Set
            If (Me._ImageID <> value) Then
                Me.OnImageIDChanging(value)
                Me.ReportPropertyChanging("ImageID")
                Me._ImageID = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "ImageID")
                Me.ReportPropertyChanged("ImageID")
                Me.OnImageIDChanged()
            End If
        End Set
    End Property
    Private _ImageID As Global.System.Int32

    Partial Private Sub OnImageIDChanging(ByVal value As Global.System.Int32)
    End Sub
    Partial Private Sub OnImageIDChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property DocID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._DocID
        End Get
        Set
            Me.OnDocIDChanging(value)
            Me.ReportPropertyChanging("DocID")
            Me._DocID = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "DocID")
            Me.ReportPropertyChanged("DocID")
            Me.OnDocIDChanged()
        End Set
    End Property
    Private _DocID As Global.System.Nullable(Of Global.System.Int32)

    Partial Private Sub OnDocIDChanging(ByVal value As Global.System.Nullable(Of Global.System.Int32))
    End Sub
    Partial Private Sub OnDocIDChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property RelativePath() As Global.System.String
        Get
            Return Me._RelativePath
        End Get
        Set
            Me.OnRelativePathChanging(value)
            Me.ReportPropertyChanging("RelativePath")
            Me._RelativePath = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "RelativePath")
            Me.ReportPropertyChanged("RelativePath")
            Me.OnRelativePathChanged()
        End Set
    End Property
    Private _RelativePath As Global.System.String

    Partial Private Sub OnRelativePathChanging(ByVal value As Global.System.String)
    End Sub
    Partial Private Sub OnRelativePathChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property Filename() As Global.System.String
        Get
            Return Me._Filename
        End Get
        Set
            Me.OnFilenameChanging(value)
            Me.ReportPropertyChanging("Filename")
            Me._Filename = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "Filename")
            Me.ReportPropertyChanged("Filename")
            Me.OnFilenameChanged()
        End Set
    End Property
    Private _Filename As Global.System.String

    Partial Private Sub OnFilenameChanging(ByVal value As Global.System.String)
    End Sub
    Partial Private Sub OnFilenameChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property PageNumber() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._PageNumber
        End Get
        Set
            Me.OnPageNumberChanging(value)
            Me.ReportPropertyChanging("PageNumber")
            Me._PageNumber = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "PageNumber")
            Me.ReportPropertyChanged("PageNumber")
            Me.OnPageNumberChanged()
        End Set
    End Property
    Private _PageNumber As Global.System.Nullable(Of Global.System.Int32)

    Partial Private Sub OnPageNumberChanging(ByVal value As Global.System.Nullable(Of Global.System.Int32))
    End Sub
    Partial Private Sub OnPageNumberChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property ImageTypeID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return Me._ImageTypeID
        End Get
        Set
            Me.OnImageTypeIDChanging(value)
            Me.ReportPropertyChanging("ImageTypeID")
            Me._ImageTypeID = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "ImageTypeID")
            Me.ReportPropertyChanged("ImageTypeID")
            Me.OnImageTypeIDChanged()
        End Set
    End Property
    Private _ImageTypeID As Global.System.Nullable(Of Global.System.Int32)

    Partial Private Sub OnImageTypeIDChanging(ByVal value As Global.System.Nullable(Of Global.System.Int32))
    End Sub
    Partial Private Sub OnImageTypeIDChanged()
    End Sub

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <Global.System.Data.Entity.Core.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     DataMemberAttribute()>
    Public Property LastModified() As Global.System.Nullable(Of Global.System.DateTime)
        Get
            Return Me._LastModified
        End Get
        Set
            Me.OnLastModifiedChanging(value)
            Me.ReportPropertyChanging("LastModified")
            Me._LastModified = Global.System.Data.Entity.Core.Objects.DataClasses.StructuralObject.SetValidValue(value, "LastModified")
            Me.ReportPropertyChanged("LastModified")
            Me.OnLastModifiedChanged()
        End Set
    End Property
    Private _LastModified As Global.System.Nullable(Of Global.System.DateTime)

    Partial Private Sub OnLastModifiedChanging(ByVal value As Global.System.Nullable(Of Global.System.DateTime))
    End Sub
    Partial Private Sub OnLastModifiedChanged()
    End Sub

    #End Region

End Class
