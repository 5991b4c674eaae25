''' <summary>
''' The party that receives the package for recording.
''' </summary>
Public Interface IReceivingParty
    Inherits IParty

End Interface
