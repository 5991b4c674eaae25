Namespace Extensions
Public Module ValidatingExtensions

    ''' <summary>
    ''' Nothing and empty return False. TryParse also rejects values outside Int32, such as
    ''' "3000000000".
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsInteger(ByVal value As String) As Boolean
        If String.IsNullOrEmpty(value) Then
            Return False
        End If

        Dim iDummy As Integer = 0

        Return Integer.TryParse(value, iDummy)
    End Function

    ''' <summary>
    ''' Ensures that the DateTime? value is compatible with a SQL database datetime column.
    ''' </summary>
    ''' <param name="dateValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function HasValidSqlDate(ByVal dateValue As DateTime?) As Boolean
        ' Nothing is not a valid SQL date.
        If Not dateValue.HasValue Then Return False

        ' 1753-01-01 is the earliest value a SQL Server datetime column accepts.
        Dim minValue As DateTime = New DateTime(1753, 1, 1)
        ' 9999-12-31 23:59:59.997 is the latest value a SQL Server datetime column accepts.
        Dim maxValue As New DateTime(9999, 12, 31, 23, 59, 59, 997)

        If dateValue.Value >= minValue AndAlso dateValue.Value <= maxValue Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
End Namespace
