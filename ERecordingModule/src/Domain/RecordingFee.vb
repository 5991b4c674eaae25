' Stores a named fee amount. Amount keeps the full assigned value but returns it rounded to two
' decimal places, using the default banker's rounding, so 1.005 reads as 1.00 and 1.015 as 1.02.
Namespace Domain

    Public Class RecordingFee
        Implements IFee
        Private _amount As Decimal = Nothing
        Private _name As String = String.Empty

        Public Property Amount As Decimal Implements IFee.Amount
            Get
                Return Decimal.Round(_amount, 2)
            End Get
            Set(value As Decimal)
                _amount = value
            End Set
        End Property

        Public Property Name As String Implements IFee.Name
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

#Region "Client Specific"
#End Region

    End Class

End Namespace
