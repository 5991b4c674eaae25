' Contract of read-only strings: BrateNoResourcePath, plus four subpath properties from
' ImageSubPath through eRecordingSubPath.
Imports System.Data.SqlClient

Namespace Contracts

    Public Interface IResourceKeys
        ReadOnly Property BrateNoResourcePath() As String
        ReadOnly Property ImageSubPath() As String
        ReadOnly Property LabelsSubPath() As String
        ReadOnly Property ReceiptsSubPath() As String
        ReadOnly Property eRecordingSubPath() As String

    End Interface


End Namespace
