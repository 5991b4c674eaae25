' Holds the contents of a recording package: its number, the ordered document list, payment and
' receipt, comments, maximum payment and prior package number. MainDocument treats the first
' listed document as the primary one. ERequestPackage looks documents up in this list by Id when
' recording rejections, and it disposes the package when it is disposed itself. Disposing a
' package in turn disposes each listed document that implements IDisposable.
Namespace Domain

    Public Class Package
        Inherits AEntityBase
        Implements IPackage
        Implements IDisposable


        Private _number As String = String.Empty
        ''' <summary>
        ''' Created empty, so Documents can be counted or searched immediately. It is Nothing only
        ''' if a caller assigns Nothing.
        ''' </summary>
        Private _documents As List(Of IERecordDocument) = New List(Of IERecordDocument)
        Private _payment As IPayment
        Private _comments As String = String.Empty
        Private _maxPayment As Nullable(Of Decimal) = Nothing
        ''' <summary>
        ''' Stored as Object and converted with CStr on read. An assigned Nothing comes back as
        ''' Nothing, while the default comes back as an empty string.
        ''' </summary>
        Private _priorPackageNumber As Object = String.Empty

        Public Property Number As String Implements IPackage.Number
            Get
                Return _number
            End Get
            Set(value As String)
                _number = value
            End Set
        End Property

        Public Property Documents As List(Of IERecordDocument) Implements IPackage.Documents
            Get
                Return _documents
            End Get
            Set(value As List(Of IERecordDocument))
                _documents = value
            End Set
        End Property

        Public Property Payment As IPayment Implements IPackage.Payment
            Get
                Return _payment
            End Get
            Set(value As IPayment)
                _payment = value
            End Set
        End Property

        Public Property Receipt As Object Implements IPackage.Receipt

        <Validation(ShouldValidate:=False)>
        Public ReadOnly Property MainDocument As IERecordDocument
            Get
                ' List order decides which document is main. An empty list returns Nothing rather
                ' than throwing.
                If Documents.Count > 0 Then
                    Return Documents.Item(0)

                End If

                Return Nothing

            End Get
        End Property


        Public Overrides Function Validate() As Boolean
            ' Package-level validation always passes; document approval is checked in
            ' ERequestPackage.Validate instead.
            Return True
        End Function


        Public Property Comments As String Implements IPackage.Comments
            Get
                Return _comments
            End Get
            Set(value As String)
                _comments = value
            End Set
        End Property


        Public Property MaxPayment As Decimal? Implements IPackage.MaxPayment
            Get
                Return _maxPayment
            End Get
            Set(value As Decimal?)
                _maxPayment = value
            End Set
        End Property

        Public Property PriorPackageNumber As String Implements IPackage.PriorPackageNumber
            Get
                Return CStr(_priorPackageNumber)
            End Get
            Set(value As String)
                _priorPackageNumber = value
            End Set
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Documents are disposed but stay in the list, so the list still holds the
                    ' disposed objects afterwards.
                    For Each item As IERecordDocument In Me._documents
                        If TypeOf item Is IDisposable Then
                            CType(item, IDisposable).Dispose()
                        End If
                    Next
                End If
            End If
            ' Marked disposed whatever disposing was, so repeated calls skip the loop.
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Namespace
