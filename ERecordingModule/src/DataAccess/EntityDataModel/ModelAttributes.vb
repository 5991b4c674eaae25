Imports System.Data.Entity.Core.Metadata.Edm
Imports System.Data.Entity.Core.Objects.DataClasses

' The entity classes carry their model in attributes; Entity Framework reads them from an assembly
' that names itself a schema assembly. The one association of the model is declared here.
<Assembly: EdmSchemaAttribute()>
<Assembly: EdmRelationshipAttribute("eRecordingModel", "FK_dbo_TemporaryERecordingDocumentFields_dbo_TemporaryERecordingDocumentFieldTypes_ERecordingDocTempFieldID",
    "TemporaryERecordingDocumentFieldType", RelationshipMultiplicity.ZeroOrOne, GetType(TemporaryERecordingDocumentFieldType),
    "TemporaryERecordingDocumentField", RelationshipMultiplicity.Many, GetType(TemporaryERecordingDocumentField))>
