' Defines an Entity Framework entity that stores a full XML document as a string for a package,
' keyed by ID. The factory requires the ID, package ID and XML text, and the FullXML setter
' rejects Nothing. The text is kept as an opaque string, and nothing here parses it or checks that
' it is well formed.
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="eRecordingModel", Name:="ePackageXML")>
<Serializable()>
<DataContractAttribute(IsReference:=True)>
Partial Public Class ePackageXML
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new ePackageXML object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="ePackageID">Initial value of the ePackageID property.</param>
    ''' <param name="fullXML">Initial value of the FullXML property.</param>
    Public Shared Function CreateePackageXML(ByVal id As Integer, ByVal ePackageID As Integer, ByVal fullXML As String) As ePackageXML
        ' fullXML = Nothing makes the FullXML setter throw ConstraintException, while an empty
        ' string is accepted.
        Dim ePackageXML As New ePackageXML()
        ePackageXML.ID = id
        ePackageXML.ePackageID = ePackageID
        ePackageXML.FullXML = fullXML
        Return ePackageXML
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
            ' Reassigning the same ID returns without any hooks or change reports.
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
            ' Runs the hook and report sequence on every assignment, even when the package ID is
            ' unchanged.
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
    Public Property FullXML() As String
        Get
            ' Returns the stored string as is. Callers that need an XML tree must parse it
            ' themselves, for example with XDocument.Parse, which throws on malformed text.
            Return _FullXML
        End Get
        Set(ByVal value As String)
            OnFullXMLChanging(value)
            ReportPropertyChanging("FullXML")
            ' The False flag enforces IsNullable:=False at assignment time rather than when the
            ' context saves.
            _FullXML = StructuralObject.SetValidValue(value, False, "FullXML")
            ReportPropertyChanged("FullXML")
            OnFullXMLChanged()
        End Set
    End Property
    ''' <summary>
    ''' Holds the whole XML text in memory on each instance, with no size limit applied here.
    ''' </summary>
    Private _FullXML As String
    Partial Private Sub OnFullXMLChanging(ByVal value As String)
    End Sub
    Partial Private Sub OnFullXMLChanged()
    End Sub

#End Region

End Class
