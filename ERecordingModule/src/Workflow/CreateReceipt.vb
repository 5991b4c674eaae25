' Workflow step that, for a package in Received status, reads the cash drawer and department ids
' from options and asks the host to create a receipt through the state controller. Packages in any
' other status pass through as Completed. On failure it records a message, writes an Error history
' entry for the package and returns Failed.
Imports ERecordingModule.Workflow
Imports ERecordingModule.Domain
Imports Utilities.Workflow

Namespace Workflow

Public Class CreateReceipt
	Implements IWorkflowStepper

#Region "Properties"

	Private _requestPackage As IRequestPackage
	Private _status As TypeDefinition.StepStatus = TypeDefinition.StepStatus.Running

#End Region

#Region "Constructors"

	Public Sub New(request As IRequestPackage)
		_requestPackage = request
	End Sub

	Public Sub New()

	End Sub

#End Region

#Region "IWorkflow"

    Public Function PerformStep() As Utilities.Workflow.StepStatus Implements IWorkflowStepper.PerformStep
        Try
            If _requestPackage.Status.Description = TypeDefinition.StatusType.Received Then
                ' Options are read only for Received packages, so other statuses need no receipt
                ' settings.
                Dim cashDrawerId = Repository.Options.GetValueFromOptions(Of Integer)("erecording_cash_drawer")
                Dim departmentId = Repository.Options.GetValueFromOptions(Of Integer)("erecording_department")
                ' Me is passed so the receipt handler can reach this step through the event args.
                _requestPackage.StateController.RaiseCreateReceiptEvent(New Workflow.ReceiptEventArgs(_requestPackage, departmentId, cashDrawerId, Me))
            End If
            If _status = TypeDefinition.StepStatus.Running Then
                _status = TypeDefinition.StepStatus.Completed
            End If
        Catch ex As Exception
            _requestPackage.StateController.AddMessage("Receipt creation workflow failed for the following reason: " & ex.Message)
            LogReceiptError(_requestPackage.ePackageId, ex)
            Return StepStatus.Failed
        End Try
        Return _status
    End Function

    Public Sub StopProcess(reason As String) Implements IWorkflowStepper.StopProcess
        _status = TypeDefinition.StepStatus.Cancelled
    End Sub

    Private Sub LogReceiptError(ePackageId As Integer, errorFound As Exception)
        Dim InnerErrorText As String = ""
        If errorFound.InnerException IsNot Nothing Then
            InnerErrorText = ";  " & errorFound.InnerException.ToString()
        End If
        Dim entities = Repository.GetContext
        ' Details holds the message, then in brackets the message again followed by any inner
        ' exception text, e.g. "Timeout (Timeout;  ...)"; the user id comes from
        ' Manager.DocuProUser.
        Dim ph = New ePackageHistory With {.DateTime = Now, .Details = errorFound.Message + " (" + errorFound.Message + InnerErrorText + ")",
                    .ePackageID = ePackageId, .StatusID = TypeDefinition.StatusType.Error, .UserID = CInt(Manager.DocuProUser.UserID),
                    .Title = "Error", .Workstation = Environment.MachineName}
        entities.AddToePackageHistory(ph)
        entities.SaveChanges()
    End Sub


#End Region

End Class
End Namespace
