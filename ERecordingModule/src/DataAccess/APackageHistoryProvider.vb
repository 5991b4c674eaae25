Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes keep a package's history and archive it.
''' </summary>
Public MustInherit Class APackageHistoryProvider

    Public MustOverride Function ArchivePackage(package As IRequestPackage) As PackageFileArchive
    ''' <summary>
    ''' Because this is Friend, only code in this assembly can call it. The Entity PackageProvider's
    ''' PurgePackage calls a RemoveHistoryForPackage last, after the package, its rejections and its
    ''' XML are removed.
    ''' </summary>
    Friend MustOverride Sub RemoveHistoryForPackage(package As IRequestPackage)
    Public MustOverride Sub CreateHistoricalRecord(record As IHistoricalRecord)
    ''' <summary>
    ''' This overload builds the record from a package and a StatusType instead of taking a prepared
    ''' IHistoricalRecord.
    ''' </summary>
    Public MustOverride Sub CreateHistoricalRecord(package As IRequestPackage, status As StatusType)
    Public MustOverride Function GetHistoricalRecord(package As IRequestPackage) As IEnumerable(Of IHistoricalRecord)

End Class
End Namespace
