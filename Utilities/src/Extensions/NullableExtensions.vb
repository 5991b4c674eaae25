Imports System.Runtime.CompilerServices

Namespace Extensions
''' <summary>
''' Tests for nullable values that never read Value when no value is present.
''' </summary>
Public Module NullableExtensions
    ''' <summary>
    ''' Checks to see if the nullable has a true value.  
    ''' Null and false values will return false.
    ''' </summary>
    ''' <param name="nullableBool"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function HasTrueValue(ByVal nullableBool As Nullable(Of Boolean)) As Boolean
        ' AndAlso stops before Value is read on an empty nullable, since reading it there would
        ' throw.
        If nullableBool.HasValue AndAlso nullableBool.Value = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks if the nullable boolean has false values.  
    ''' Null and true values will return false.
    ''' </summary>
    ''' <param name="nullableBool"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function HasFalseValue(ByVal nullableBool As Nullable(Of Boolean)) As Boolean
        If nullableBool.HasValue AndAlso nullableBool.Value = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks if the nullable has a false or null value.  
    ''' Just true values return a false.
    ''' </summary>
    ''' <param name="nullableBool"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function HasFalseOrNullValue(ByVal nullableBool As Nullable(Of Boolean)) As Boolean
        ' OrElse stops at the missing-value test, so Value is read only when present.
        If Not nullableBool.HasValue OrElse nullableBool.Value = False Then
            Return True
        Else
            Return False
        End If
    End Function

    <Extension()> _
    Public Function ToValue(ByVal nullable As Nullable(Of Integer)) As Integer
        ' A missing value reads as 0, so it cannot be told apart from a stored 0.
        If nullable.HasValue Then
            Return nullable.Value
        Else
            Return 0
        End If
    End Function
End Module
End Namespace
