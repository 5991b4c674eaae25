
' Holds the placement of one stamp on a document page: position, size, page number and the
' document it belongs to. StampType translates the legacy names Instrument and Volume to DocNum
' and Book when read. TempText builds a short label from the document sequence and the stamp type.
Namespace Domain

''' <summary>
''' This Class is a representation of
''' a Related Instrument.
''' </summary>
''' <remarks></remarks>
Public Class RelatedStamp
    Implements IRelatedStamp

#Region " Private Members "
    Private _documentSequence As Integer
    Private _left As Double
    Private _top As Double
    Private _pageNumber As Integer
    Private _stampType As String
    Private _height As Double
    Private _width As Double
    Private _lowestSequence As Integer = 0
    Public Property IsUserAdded As Boolean Implements IRelatedStamp.IsUserAdded
#End Region

    Public Property DocumentSequence As Integer Implements IRelatedStamp.DocumentSequence
        Get
            Return _documentSequence
        End Get
        Set(value As Integer)
            _documentSequence = value
        End Set
    End Property

    ''' <summary>
    ''' Left, Top, Width and Height are plain doubles; no unit or range is enforced here.
    ''' </summary>
    Public Property Left As Double Implements IRelatedStamp.Left
        Get
            Return _left
        End Get
        Set(value As Double)
            _left = value
        End Set
    End Property

    Public Property PageNumber As Integer Implements IRelatedStamp.PageNumber
        Get
            Return _pageNumber
        End Get
        Set(value As Integer)
            _pageNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The getter maps legacy values on every read, so a stored Instrument or Volume is still
    ''' reported as DocNum or Book.
    ''' </summary>
    Public Property StampType As String Implements IRelatedStamp.StampType
        Get
            Select Case _stampType
                Case "Instrument"
                    Return "DocNum"
                Case "Volume"
                    Return "Book"
                Case Else
                    Return _stampType
            End Select
        End Get

        Set(value As String)
            'Here for backward compatibility
            Select Case value
                Case "Instrument"
                    _stampType = "DocNum"
                Case "Volume"
                    _stampType = "Book"
                Case Else
                    _stampType = value
            End Select
            _stampType = value
        End Set
    End Property

    Public Property Top As Double Implements IRelatedStamp.Top
        Get
            Return _top
        End Get
        Set
            _top = Value
        End Set
    End Property

    Public Property Height As Double Implements IRelatedStamp.Height
        Get
            Return _height
        End Get

        Set(value As Double)
            _height = value
        End Set
    End Property
    Public Property Width As Double Implements IRelatedStamp.Width
        Get
            Return _width
        End Get

        Set(value As Double)
            _width = value
        End Set
    End Property

    ''' <summary>
    ''' Only TempText reads this. The default of zero makes the label add one to DocumentSequence,
    ''' and any nonzero value shows the sequence unchanged.
    ''' </summary>
    Property LowestSequence As Integer Implements IRelatedStamp.LowestSequence
        Get
            Return _lowestSequence
        End Get
        Set
            _lowestSequence = Value
        End Set
    End Property

    Public ReadOnly Property TempText As String Implements IRelatedStamp.TempText
        Get
            ' "&" binds looser than "+", so the number is summed first. DocumentSequence 0 with
            ' LowestSequence 0 gives "D1:DocNum"; DocumentSequence 2 with LowestSequence 1 gives
            ' "D2:DocNum".
            Return "D" & Me.DocumentSequence + If(LowestSequence <> 0, 0, 1) & ":" & StampType
        End Get
    End Property
End Class
End Namespace
