' Holds one property legal description for a document as plain values: block, lot, section,
' township and range, a subdivision id, free-text description, and its own id and document id.
' There is no logic beyond storage. Strings start as String.Empty and integers as 0, so unset
' values read as empty or zero, not Nothing.
Namespace Domain

    Public Class Legal
        Implements ILegal

        ''' <summary>
        ''' Because every string starts empty, callers can compare or join these values without
        ''' Nothing checks, unless a caller assigns Nothing through a setter.
        ''' </summary>
        Private _block As String = String.Empty
        Private _docId As Integer = 0
        Private _id As Integer = 0
        Private _legalDesc As String = String.Empty
        Private _lot As String = String.Empty
        Private _range As String = String.Empty
        Private _section As String = String.Empty
        ''' <summary>
        ''' Zero is what an unassigned subdivision id reads as; nothing in this class gives any
        ''' other value a meaning.
        ''' </summary>
        Private _subDivisionId As Integer = 0
        Private _township As String = String.Empty


        Public Property Block As String Implements ILegal.Block
            Get
                Return _block
            End Get
            Set(ByVal value As String)
                _block = value
            End Set
        End Property

        Public Property DocId As Integer Implements ILegal.DocId
            Get
                Return _docId
            End Get
            Set(ByVal value As Integer)
                _docId = value
            End Set
        End Property

        ''' <summary>
        ''' Id and DocId are separate values, and nothing here checks that they agree with any other
        ''' record.
        ''' </summary>
        Public Property Id As Integer Implements ILegal.Id
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Public Property LegalDescription As String Implements ILegal.LegalDescription
            Get
                Return _legalDesc
            End Get
            Set(ByVal value As String)
                _legalDesc = value
            End Set
        End Property

        Public Property Lot As String Implements ILegal.Lot
            Get
                Return _lot
            End Get
            Set(ByVal value As String)
                _lot = value
            End Set
        End Property

        Public Property Range As String Implements ILegal.Range
            Get
                Return _range
            End Get
            Set(ByVal value As String)
                _range = value
            End Set
        End Property

        Public Property Section As String Implements ILegal.Section
            Get
                Return _section
            End Get
            Set(ByVal value As String)
                _section = value
            End Set
        End Property

        Public Property SubDivisionId As Integer Implements ILegal.SubDivisionId
            Get
                Return _subDivisionId
            End Get
            Set(ByVal value As Integer)
                _subDivisionId = value
            End Set
        End Property

        Public Property Township As String Implements ILegal.Township
            Get
                Return _township
            End Get
            Set(ByVal value As String)
                _township = value
            End Set
        End Property


#Region "Client Specific"
#End Region

    End Class

End Namespace
