''' <summary>
''' Locates XMP data by package, queue, document sequence and page number.
''' </summary>
Public Interface IStamp
    Property Id As Integer
    Property ePackageId As Integer
    Property QueueId As Integer
    Property DocumentSequence As Integer
    Property Page As Integer
    Property XMPData As String
End Interface
