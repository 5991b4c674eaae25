Imports System.Runtime.CompilerServices

Namespace Extensions
Public Module ExceptionExtensions
    ''' <summary>
    ''' Adds multiple values with the same key.  It appends an integer value to the end to make multiple keys.
    ''' </summary>
    ''' <param name="exception"></param>
    ''' <param name="dataKey"></param>
    ''' <param name="dataValue"></param>
    ''' <remarks></remarks>
    <Extension()> _
    Public Sub AddData(ByRef exception As Exception, ByVal dataKey As String, ByVal dataValue As String)
        Dim counter As Integer = 0
        Dim myName As String
        ' The first value is stored under the plain key. Later values are stored under a name with
        ' digits appended.
        If exception.Data.Contains(dataKey) Then
            myName = dataKey
            For x As Integer = 0 To exception.Data.Count
                If exception.Data.Contains(dataKey + x.ToString) Then
                    counter = x
                Else
                    myName += x.ToString
                    Exit For
                End If
            Next
            If Not exception.Data.Contains(myName) Then
                exception.Data.Add(myName, dataValue)
            Else
                ' The exception being thrown wraps the one passed in as its inner exception.
                Throw New InvalidOperationException(String.Format("The data key of {0}, value: {1} is already contained in the exception.", myName, dataValue), exception)
            End If
        Else
            exception.Data.Add(dataKey, dataValue)
        End If
    End Sub
End Module
End Namespace
