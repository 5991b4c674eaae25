' Builds the RECORDING_ENDORSEMENT element for one endorsement. It carries the officer's name,
' instrument number, page count, an optional volume and the recorded date-time text. It may hold a
' _VOLUME_PAGE child, followed by the output of every queued builder. Build first appends a
' RecordingFeesBuilder for the same endorsement to QueuedSteps, so the _FEES element is produced
' after any steps queued earlier. That builder is added on every call to Build.
Imports System.Xml.Linq
Imports ERecordingModule
Imports System.Collections.Generic

Namespace Version2
Public Class RecordingEndorsementBuilder
    Inherits ABuilder
    Private _recEndorsement As IRecordingEndorsement

    Public Overrides Function Build() As XElement
        Dim ns As XNamespace = XNamespace.Get("")
        Dim elementName As XName = ns.GetName("RECORDING_ENDORSEMENT")
        Dim officersNameAttr As XName = ns.GetName("_OfficersName")

        Dim instrumentNumberIdentifierAttr As XName = ns.GetName("_InstrumentNumberIdentifier")
        Dim pagesCountAttr As XName = ns.GetName("_PagesCount")
        Dim volumeAttr As XName = ns.GetName("_Volume")
        Dim recordedDateTimeAttr As XName = ns.GetName("_RecordedDateTime")

        ' The fees builder is queued before the loop below runs, so its _FEES output lands among
        ' the children in the endorsement.
        QueuedSteps.Add(New RecordingFeesBuilder(ResponsePackage, OriginalRequest, _recEndorsement))

        Dim childElements As List(Of XElement) = New List(Of XElement)()


        ' Queued builders run outside the Try, so an exception from one of them leaves Build
        ' without being caught here.
        For Each builder As IBuilder In QueuedSteps
            childElements.Add(builder.Build())
        Next

        Try
            ' An empty or null Volume is turned into Nothing, so the _Volume attribute is left
            ' out. IIf evaluates both of its branches, so the _VOLUME_PAGE element is always
            ' constructed but is inserted only when VolumePage has text. For example, "12" gives
            ' <_VOLUME_PAGE _NumberIdentifier="12"/>, and an empty value contributes only empty
            ' text. If building the element throws, the Catch swallows the exception and Build
            ' returns Nothing.
            Dim element As XElement = <RECORDING_ENDORSEMENT
                                          <%= officersNameAttr %>=<%= _recEndorsement.CreatedByName %>
                                          <%= instrumentNumberIdentifierAttr %>=<%= _recEndorsement.InstrumentNumber %>
                                          <%= pagesCountAttr %>=<%= _recEndorsement.Pages %>
                                          <%= volumeAttr %>=<%= If(String.IsNullOrEmpty(_recEndorsement.Volume), Nothing, _recEndorsement.Volume) %>
                                          <%= recordedDateTimeAttr %>=<%= _recEndorsement.DateTimeRecordedText %>>
                                          <%= IIf(Not String.IsNullOrEmpty(_recEndorsement.VolumePage), <_VOLUME_PAGE _NumberIdentifier=<%= _recEndorsement.VolumePage %>/>, String.Empty) %>
                                          <%= From builder In childElements Select builder %>
                                      </RECORDING_ENDORSEMENT>

            Return element
        Catch e As Exception
        End Try

    End Function

    Public Sub New(package As IResponsePackage, originalPackage As IRequestPackage, endorsement As IRecordingEndorsement)
        MyBase.New(package, originalPackage)
        _recEndorsement = endorsement
    End Sub
End Class
End Namespace
