' Reads payment elements into Payment objects and stores only the first on the request package;
' when there are none, the package's existing payment is left unchanged.
Imports ERecordingModule
Imports ERecordingModule.Domain
Imports System.Xml.Linq

Namespace Version2
    Public Class PaymentFilter
        Inherits AProcessor


        Public Overrides Sub Process()
            Dim pmt As IQueryable(Of Payment)
            Dim firstPayment As Payment = Nothing

            ' _Amount goes through ToDecimal and _ReferenceIdentifier through ToInteger, while
            ' _MethodType is assigned as text.
            pmt = From xml In _xmlElement
                  Select New Payment With {.Amount = (xml.@_Amount.ToDecimal), _
                                           .MethodType = xml.@_MethodType, _
                                           .ReferenceId = (xml.@_ReferenceIdentifier.ToInteger)}
            firstPayment = pmt.FirstOrDefault
            If Not firstPayment Is Nothing Then
                _requestPackage.Package.Payment = firstPayment
            End If


        End Sub

        Public Sub New(ByVal package As IRequestPackage, ByVal xmlElement As IQueryable(Of XElement))
            MyBase.New(package)

            ' The XML source is supplied here rather than set elsewhere, so Process can run right
            ' after construction.
            _xmlElement = xmlElement
        End Sub


    End Class
End Namespace
