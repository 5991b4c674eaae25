' Stores a payment's amount, method text and reference id with no behaviour of its own.
Namespace Domain

    Public Class Payment
        Implements IPayment

        ''' <summary>
        ''' Nothing converts to 0 for a Decimal, so an unset amount reads as zero.
        ''' </summary>
        Private _amount As Decimal = Nothing
        ''' <summary>
        ''' Unlike the other fields, this has no initialiser, so MethodType reads Nothing until
        ''' assigned.
        ''' </summary>
        Private _methodType As String
        Private _referenceId As Integer = 0

        Public Property Amount As Decimal Implements IPayment.Amount
            Get
                Return _amount
            End Get
            Set(value As Decimal)
                _amount = value
            End Set
        End Property

        Public Property MethodType As String Implements IPayment.MethodType
            Get
                Return _methodType
            End Get
            Set(value As String)
                _methodType = value
            End Set
        End Property

        Public Property ReferenceId As Integer Implements IPayment.ReferenceId
            Get
                Return _referenceId
            End Get
            Set(value As Integer)
                _referenceId = value
            End Set
        End Property
    End Class

End Namespace
