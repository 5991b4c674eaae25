' Builds the _FEES element for one recording endorsement, and RecordingEndorsementBuilder queues
' it as a child step. The root takes its _ID from the endorsement's receipt number and its
' _TotalAmount from the endorsement's TotalAmount. That total is used as given and is not summed
' from the individual fees here. Each entry in RecordingFees becomes a self-closing _RECORDING_FEE
' with its amount and name.
Imports ERecordingModule
Imports System.Xml.Linq
Imports System.Collections.Generic

Namespace Version2
Public Class RecordingFeesBuilder
    Inherits ABuilder
    Private _recEndorsement As IRecordingEndorsement

    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim elementName As XName = ns.GetName("_RECORDING_FEE")
        Dim amountAttr As XName = ns.GetName("RecordingEndorsementFeeAmount")
        Dim descriptionAttr As XName = ns.GetName("RecordingEndorsementFeeDescription")
        Dim feesElement = ns.GetName("_FEES")
        Dim feeIdAttr = ns.GetName("_ID")
        Dim feeTotalAmountAttr = ns.GetName("_TotalAmount")

        Dim fees = New List(Of XElement)()
        ' Fees keep their collection order, and an empty collection yields a _FEES element with
        ' attributes only.
        For Each f In _recEndorsement.RecordingFees
            fees.Add(<_RECORDING_FEE <%= amountAttr %>=<%= f.Amount %> <%= descriptionAttr %>=<%= f.Name %>/>)
        Next

        Dim element As XElement = <_FEES <%= feeIdAttr %>=<%= _recEndorsement.ReceiptNumber %>
                                      <%= feeTotalAmountAttr %>=<%= _recEndorsement.TotalAmount %>>
                                      <%= From f In fees Select f %>
                                  </_FEES>

        Return element
    End Function

    Public Sub New(package As IResponsePackage, originalPackage As IRequestPackage, recEndorsement As IRecordingEndorsement)
        MyBase.New(package, originalPackage)
        _recEndorsement = recEndorsement
    End Sub
End Class
End Namespace
