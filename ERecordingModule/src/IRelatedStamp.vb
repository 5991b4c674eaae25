''' <summary>
''' Stamp on a page: its type, position and size as doubles, document sequence, page, lowest
''' sequence and a user-added flag.
''' </summary>
Public Interface IRelatedStamp
    Property StampType As String
    Property Top As Double
    Property Left As Double
    Property Height As Double
    Property Width As Double
    Property DocumentSequence As Integer
    Property PageNumber As Integer
    Property LowestSequence As Integer
    ReadOnly Property TempText As String
    Property IsUserAdded As Boolean
End Interface
