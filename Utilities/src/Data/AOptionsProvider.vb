Namespace Data
''' <summary>
''' Base for the option stores reached through Repository.Options. The concrete type is created from
''' a type name in settings, so a subclass needs a public parameterless constructor.
''' </summary>
Public MustInherit Class AOptionsProvider
    Inherits Utilities.Data.ADataHelper
    ''' <summary>
    ''' Retrieve a value from the Options 
    ''' </summary>
    ''' <remarks></remarks>
    Default Public MustOverride ReadOnly Property Value(ByVal key As String) As String

    ''' <summary>
    ''' Updates the options value
    ''' </summary>
    ''' <param name="newValue"></param>
    ''' <param name="optionKey"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub ChangeOptionsValue(ByVal newValue As String, ByVal optionKey As String)

    ''' <summary>
    ''' Change the data to T value
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetValueFromOptions(Of T)(ByVal name As String) As T

    ''' <summary>
    ''' Get the value from the option table
    ''' </summary>
    ''' <param name="keyName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function GetValueFromOptions(ByVal keyName As String) As String

    ''' <summary>
    ''' Delete an option row from the table
    ''' </summary>
    ''' <param name="keyName"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub DeleteOptionRow(ByVal keyName As String)

End Class
End Namespace
