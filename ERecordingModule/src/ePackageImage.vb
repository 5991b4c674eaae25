' Defines an Entity Framework entity that stores an image as a byte array for one document
' sequence within a package, keyed by ID. It also holds an integer image type, a nullable
' annotations-loaded flag and a required UserAddedPages string. The factory requires every
' non-nullable value, including the array and the string, because their setters pass False to
' SetValidValue and reject Nothing. The Image getter reads through StructuralObject.GetValidValue,
' unlike the other getters, which return their fields directly. All setters notify the inherited
' change tracking around their writes.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageImage")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageImage
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageImage object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="documentSequence">Initial value of the DocumentSequence property.</param>
    ''' <param name="imageType">Initial value of the ImageType property.</param>
    ''' <param name="image">Initial value of the Image property.</param>
    ''' <param name="userAddedPages">Initial value of the UserAddedPages property.</param>
    Public Shared Function CreateePackageImage(ByVal id As Integer, ByVal ePackageID As Integer, ByVal documentSequence As Integer, ByVal imageType As Integer, ByVal image As Byte(), ByVal userAddedPages As String) As ePackageImage
        ' Passing Nothing for image or userAddedPages makes that setter throw ConstraintException,
        ' so the factory cannot return an instance without both. The assignments before the
        ' failing one have already run by then.
        Dim ePackageImage As New ePackageImage()
        ePackageImage.ID = id
        ePackageImage.ePackageID = ePackageID
        ePackageImage.DocumentSequence = documentSequence
        ePackageImage.ImageType = imageType
        ePackageImage.Image = image
        ePackageImage.UserAddedPages = userAddedPages
        Return ePackageImage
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
            ' The key setter skips hooks and reports when the value is unchanged. The other five
            ' setters, including Image, have no such guard.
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
    Public Property ePackageID() As Integer
        Get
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
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property DocumentSequence() As Integer
        Get
            ' DocumentSequence is a required Integer here, while on ePackageRejections it is
            ' nullable, and it holds 0 until assigned on a New-made instance.
            Return _DocumentSequence
        End Get
        Set(ByVal value As Integer)
            OnDocumentSequenceChanging(value)
            ReportPropertyChanging("DocumentSequence")
            _DocumentSequence = StructuralObject.SetValidValue(value, "DocumentSequence")
            ReportPropertyChanged("DocumentSequence")
            OnDocumentSequenceChanged()
        End Set
    End Property
    Private _DocumentSequence As Integer
    Partial Private Sub OnDocumentSequenceChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnDocumentSequenceChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ImageType() As Integer
        Get
            ' The image type is stored as given, and this class checks no set of allowed values.
            Return _ImageType
        End Get
        Set(ByVal value As Integer)
            OnImageTypeChanging(value)
            ReportPropertyChanging("ImageType")
            _ImageType = StructuralObject.SetValidValue(value, "ImageType")
            ReportPropertyChanged("ImageType")
            OnImageTypeChanged()
        End Set
    End Property
    Private _ImageType As Integer
    Partial Private Sub OnImageTypeChanging(ByVal value As Integer)
    End Sub
    Partial Private Sub OnImageTypeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property Image() As Byte()
        Get
            ' The getter goes through GetValidValue instead of returning the field, and it yields
            ' Nothing only on an instance whose Image was never assigned, such as one made with
            ' New.
            Return StructuralObject.GetValidValue(_Image)
        End Get
        Set(ByVal value As Byte())
            ' The hook and ReportPropertyChanging both run before SetValidValue, so they can see a
            ' Nothing that the next line then rejects.
            OnImageChanging(value)
            ReportPropertyChanging("Image")
            ' The False flag makes Image required, so Nothing raises ConstraintException, while an
            ' empty array of length 0 is accepted.
            _Image = StructuralObject.SetValidValue(value, False, "Image")
            ReportPropertyChanged("Image")
            OnImageChanged()
        End Set
    End Property
    Private _Image As Byte()
    Partial Private Sub OnImageChanging(ByVal value As Byte())
    End Sub
    Partial Private Sub OnImageChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property packageAnnotationsLoaded() As Nullable(Of Boolean)
        Get
            ' Three states: True, False or Nothing. Code that wants Nothing treated as False can
            ' call GetValueOrDefault(), which returns False for Nothing.
            Return _packageAnnotationsLoaded
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            OnpackageAnnotationsLoadedChanging(value)
            ReportPropertyChanging("packageAnnotationsLoaded")
            ' For Nullable(Of Boolean), SetValidValue returns the value as given, so Nothing is
            ' stored without complaint.
            _packageAnnotationsLoaded = StructuralObject.SetValidValue(value, "packageAnnotationsLoaded")
            ReportPropertyChanged("packageAnnotationsLoaded")
            OnpackageAnnotationsLoadedChanged()
        End Set
    End Property
    Private _packageAnnotationsLoaded As Nullable(Of Boolean)
    Partial Private Sub OnpackageAnnotationsLoadedChanging(ByVal value As Nullable(Of Boolean))
    End Sub
    Partial Private Sub OnpackageAnnotationsLoadedChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property UserAddedPages() As String
        Get
            ' A required string that rejects Nothing but accepts an empty string. Its content is
            ' stored as an opaque value and not parsed here.
            Return _UserAddedPages
        End Get
        Set(ByVal value As String)
            OnUserAddedPagesChanging(value)
            ReportPropertyChanging("UserAddedPages")
            ' The False flag applies at assignment, so a Nothing value fails here rather than when
            ' the context saves.
            _UserAddedPages = StructuralObject.SetValidValue(value, False, "UserAddedPages")
            ReportPropertyChanged("UserAddedPages")
            OnUserAddedPagesChanged()
        End Set
    End Property
    Private _UserAddedPages As String
    Partial Private Sub OnUserAddedPagesChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnUserAddedPagesChanged()
    End Sub

#End Region

End Class
