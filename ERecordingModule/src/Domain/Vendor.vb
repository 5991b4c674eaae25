' Stores a vendor's identifying code, name, customer id, payment type and login credentials.
' Password holds the already-hashed form. IsAuthenticated hashes the supplied clear text with the
' Hash extension and compares the result with that stored value. All strings start empty and the
' ids start at 0, so a freshly created vendor cannot authenticate until Password is assigned.
Namespace Domain

    Public Class Vendor
        Implements IVendor

        Private _code As String = String.Empty
        Private _customerId As Integer = 0
        Private _eRejectionText As String = String.Empty

        Private _id As Integer = 0
        Private _name As String = String.Empty
        Private _paymentType As String = String.Empty
        Private _userName As String = String.Empty
        ''' <summary>
        ''' Compared directly with Hash() output, so this must be set to the hashed form, not to
        ''' clear text.
        ''' </summary>
        Private _password As String = String.Empty

        Public Property Code As String Implements IVendor.Code
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = value
            End Set
        End Property
        Public Property CustomerId As Integer Implements IVendor.CustomerId
            Get
                Return _customerId
            End Get
            Set(value As Integer)
                _customerId = value
            End Set
        End Property
        Public Property Id As Integer Implements IVendor.Id
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property
        Public Property Name As String Implements IVendor.Name
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
        Public Property PaymentType As String Implements IVendor.PaymentType
            Get
                Return _paymentType
            End Get
            Set(ByVal value As String)
                _paymentType = value
            End Set
        End Property
        Public Property Password As String Implements IVendor.Password
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property
        Public Property Username As String Implements IVendor.Username
            Get
                Return _userName
            End Get
            Set(ByVal value As String)
                _userName = value
            End Set
        End Property

        Public Function IsAuthenticated(clearTextPassword As String) As Boolean Implements IVendor.IsAuthenticated
            ' An empty or Nothing stored password fails before any hashing. Otherwise the result
            ' depends only on exact equality between the stored value and the hash of the input.
            If Not String.IsNullOrEmpty(Me.Password) AndAlso Me.Password = clearTextPassword.Hash() Then
                Return True
            Else
                Return False
            End If
        End Function

#Region "Client Specific"
#End Region

    End Class

End Namespace
