' Reads, updates and deletes rows of an Options table keyed by OptionKey, using the query methods
' inherited from the data helper. The default Value property and the generic getter both go
' through the string getter, so each lookup is one parameterised SELECT of OptionValue.
Imports Utilities.OptionKeys

Namespace Data
Friend Class OptionsProvider
    Inherits AOptionsProvider

    ''' <summary>
    ''' Retrieve the default value by key name
    ''' </summary>
    ''' <param name="key"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overrides ReadOnly Property Value(ByVal key As String) As String
        Get
            Return GetValueFromOptions(key)
        End Get
    End Property

    Public Overrides Sub ChangeOptionsValue(ByVal newValue As String, ByVal optionKey As String)
        Dim params As New List(Of IDbDataParameter)
        params.Add(New Parameter("@OptionValue", DbType.String, newValue))
        params.Add(New Parameter("@OptionKey", DbType.String, optionKey))
        ' The UPDATE only changes existing rows, so a key with no matching row stays absent and
        ' nothing is inserted.
        Update("UPDATE Options Set OptionValue = @OptionValue WHERE OptionKey = @OptionKey", params)
    End Sub


    ''' <summary>
    ''' Returns the default of T when the string getter yields Nothing or when CType cannot convert
    ''' the text, so a failed conversion is swallowed rather than thrown.
    ''' </summary>
    Public Overrides Function GetValueFromOptions(Of T)(ByVal name As String) As T
        Dim value As T
        Dim data As Object = GetValueFromOptions(name)
        If data IsNot Nothing Then
            Try
                value = CType(data, T)
            Catch
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
        Return value
    End Function

    Public Overrides Function GetValueFromOptions(ByVal keyName As String) As String
        Return GetSingleItemQuery(Of String)("SELECT OptionValue From Options WHERE OptionKey = @KeyName", New Parameter("@KeyName", DbType.String, keyName))
    End Function

    Public Overrides Sub DeleteOptionRow(ByVal keyName As String)
        Dim params As New List(Of IDbDataParameter)
        params.Add(New Parameter("@OptionKey", DbType.String, keyName))
        Delete("DELETE FROM Options WHERE OptionKey = @OptionKey", params)

    End Sub

End Class
End Namespace
