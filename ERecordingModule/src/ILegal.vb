''' <summary>
''' Legal description for a document: lot, block, section, subdivision id, range, township and free
''' text.
''' </summary>
Public Interface ILegal
    Property Id As Integer
    Property DocId As Integer
    Property Lot As String
    Property Block As String
    Property Section As String
    Property SubDivisionId As Integer
    Property LegalDescription As String
    Property Range As String
    Property Township As String
End Interface
