''' <summary>
''' Holds one response for an account: its time, string key pairs, IPriaResponse entries and status.
''' </summary>
Public Interface IResponse

    Property InternalAcctId As Integer
    Property DateTimeOf As Date
    Property Keys As Dictionary(Of String, String)
    Property PriaResponses As List(Of IPriaResponse)
    Property Status As IStatus

End Interface
