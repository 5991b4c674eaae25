''' <summary>
''' Declares four public string constants holding lowercase, underscore-separated keys, so other
''' code can use these names instead of repeating the literal text.
''' </summary>
Public Module Keys

    Public Const BrateNoResourcePath As String = "resource_path"
    Public Const eRecordingDepartment As String = "erecording_department"
    Public Const eRecordingCashDrawer As String = "erecording_cash_drawer"
    Public Const eRecordingPartyNameCasing As String = "erecording_partyname_casing"

End Module
