' Adds no members; everything comes from AContactParty, exposed as an IReceivingParty.
Namespace Domain

    Public Class ReceivingParty
        Inherits AContactParty
        Implements IReceivingParty

    End Class

End Namespace
