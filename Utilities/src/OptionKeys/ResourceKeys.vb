' Supplies IResourceKeys values: one options key, "resource_path", plus literal sub-folder
' fragments and file-name patterns for marriage and Torrens files. The fragments begin with a
' backslash so they can be appended straight onto a resource root, as ImageFileHandler does with
' ImageSubPath.
Imports Utilities.Contracts

Namespace OptionKeys
''' <inheritdoc/>
Public Class ResourceKeys
    Inherits AKeys(Of ResourceKeys)
    Implements IResourceKeys

    Private Shared _resourceKeys As IResourceKeys = Nothing

#Region "Properties"
    ''' <summary>
    ''' Unlike the sub-paths, this is an options key to look up, not a path.
    ''' </summary>
    Public ReadOnly Property BrateNoResourcePath As String Implements IResourceKeys.BrateNoResourcePath
        Get
            Return "resource_path"
        End Get
    End Property

    Public ReadOnly Property eRecordingSubPath As String Implements IResourceKeys.eRecordingSubPath
        Get
            Return "\eRecording"
        End Get
    End Property

    Public ReadOnly Property ImageSubPath As String Implements IResourceKeys.ImageSubPath
        Get
            Return "\Images"
        End Get
    End Property

    Public ReadOnly Property LabelsSubPath As String Implements IResourceKeys.LabelsSubPath
        Get
            Return "\Labels"
        End Get
    End Property

    Public ReadOnly Property ReceiptsSubPath As String Implements IResourceKeys.ReceiptsSubPath
        Get
            Return "\Receipts"
        End Get
    End Property

    Public ReadOnly Property MarriagesSubPath As String
        Get
            Return "\Marriage"
        End Get
    End Property

    ''' <summary>
    ''' The default property lets an instance be indexed directly: "abc" gives "abc.license", and an
    ''' empty or Nothing name gives the wildcard "*.license".
    ''' </summary>
    Default Public ReadOnly Property MarriageFileExtension(ByVal fileName As String) As String
        Get
            Return String.Format("{0}.license", If(String.IsNullOrEmpty(fileName), "*", fileName))
        End Get
    End Property

    Public ReadOnly Property TorrensSubPath As String
        Get
            Return "\Torrens"
        End Get
    End Property

    ''' <summary>
    ''' Same pattern with ".torrens", but it is not the default property, so it must be named.
    ''' </summary>
    Public ReadOnly Property TorrensFileExtension(ByVal fileName As String) As String
        Get
            Return String.Format("{0}.torrens", If(String.IsNullOrEmpty(fileName), "*", fileName))
        End Get
    End Property

#End Region

End Class


End Namespace
