''' <summary>
''' Alias name kept both as first, middle, last and suffix parts and as one unparsed string, with
''' sequence and alias type.
''' </summary>
Public Interface IAlias
    Property Id As Integer
    Property FirstName As String
    Property MiddleName As String
    Property LastName As String
    Property NameSuffix As String
    Property UnparsedName As String
    Property SequenceId As Integer
    Property AliasType As TypeDefinition.AliasType
    Property OtherDescription As String
End Interface
