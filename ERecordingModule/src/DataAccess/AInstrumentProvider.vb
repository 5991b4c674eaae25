Imports ERecordingModule.Domain
Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace DataAccess
''' <summary>
''' Derived classes read the instrument (document) types.
''' </summary>
Public MustInherit Class AInstrumentProvider

    Public MustOverride Function GetInstrumentTypes() As IEnumerable(Of IInstrumentType)
    ''' <summary>
    ''' Two lookups share one contract, by code here and by numeric id below. Each returns a single
    ''' IInstrumentType rather than a list.
    ''' </summary>
    Public MustOverride Function FindInstrumentTypeByCode(code As String) As IInstrumentType
    Public MustOverride Function FindInstrumentTypeById(id As Integer) As IInstrumentType
    ''' <summary>
    ''' This answers only with a Boolean for the given id and returns no labels.
    ''' </summary>
    Public MustOverride Function FindInstrumentLabelsDefined(id As Integer) As Boolean

End Class
End Namespace
