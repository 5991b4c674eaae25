' Carries one named fee input and its value as strings, and looks up the matching fee code in the
' e-recording database by that name.
Imports Utilities.Extensions.FormattingExtensions
Imports System.Data.Sql
Imports System.Data.SqlClient
Namespace Domain
Public Class DocumentFeeInput
    Inherits AEntityBase
    Implements IDocumentFeeInput
    Implements IDisposable

    ''' <summary>
    ''' Accepts every instance; no property is checked.
    ''' </summary>
    Public Overrides Function Validate() As Boolean
        Dim pass As Boolean = True
        Return pass
    End Function

    Private _name As String = ""
    Public Property Name As String Implements IDocumentFeeInput.Name
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Private _value As String = ""
    Public Property Value As String Implements IDocumentFeeInput.Value
        Get
            Return _value
        End Get
        Set(value As String)
            _value = value
        End Set
    End Property


    Private _valueType As String = ""
    Public Property ValueType As String Implements IDocumentFeeInput.ValueType
        Get
            Return _valueType
        End Get
        Set(value As String)
            _valueType = value
        End Set
    End Property


    Public ReadOnly Property FeeCode As String
        Get
            ' Each read opens a new context and queries it; FirstOrDefault runs the query before
            ' the Using block disposes the context.
            Using _docupro As brateno_eRecordingEntities = Repository.GetContext()
                ' Matches rows whose PRIAName equals Name, leaving out rows with an empty
                ' PRIAName, and returns the first Code, or Nothing when no row matches.
                Return (From fi In _docupro.FeeInputs Where fi.PRIAName = _name And fi.PRIAName + "" <> "" Select fi.Code).FirstOrDefault
            End Using

        End Get
    End Property


    Dim disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' The flag is set after the first call, so a repeated Dispose finds it true and skips the
        ' body.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
