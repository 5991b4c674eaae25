' Event data handed to the receipt callback: the package, plus department and cash drawer ids that
' the handler may change, and the step that raised it.
Option Strict On

Imports ERecordingModule.TypeDefinition
Imports Utilities.Workflow

Namespace Workflow
Public Class ReceiptEventArgs
    Inherits AWorkflowEventArgs

#Region "Properties"

    Private _requestPackage As IRequestPackage
    ''' <summary>
    ''' Assigning Nothing to an Integer gives 0, so both ids start at 0.
    ''' </summary>
    Private _departmentId As Integer = Nothing
    Private _cashDrawerId As Integer = Nothing

    Public ReadOnly Property RequestPackage() As IRequestPackage
        Get
            Return _requestPackage
        End Get
    End Property

    Public Property Department As Integer
        Get
            Return _departmentId
        End Get
        Set(value As Integer)
            _departmentId = value
        End Set
    End Property

    Public Property CashDrawer As Integer
        Get
            Return _cashDrawerId
        End Get
        Set(value As Integer)
            _cashDrawerId = value
        End Set
    End Property

#End Region

#Region "Constructor"

	Public Sub New(package As IRequestPackage, deptId As Integer, cashDrawerId As Integer, ByRef stepper As IWorkflowStepper)
		' A missing package throws before any field is set, so every constructed instance holds a
		' package.
		If package Is Nothing Then
			Throw New InvalidOperationException("IRequestPackage must have a value to create a Receipt.")
		Else
			_requestPackage = package
			_cashDrawerId = cashDrawerId
			_departmentId = deptId
		End If
		_currentStep = stepper
	End Sub

#End Region

End Class
End Namespace
