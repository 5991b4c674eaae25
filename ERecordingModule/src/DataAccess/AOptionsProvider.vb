' Abstract contract for reading, changing and deleting keyed option values, either typed or as
' strings, and for listing enabled workflow steps; CreateReceipt reads its cash drawer and
' department ids as Integer through the typed overload.
Option Strict On

Imports ERecordingModule.Domain
Imports Utilities.Workflow

Namespace DataAccess
Public MustInherit Class AOptionsProvider
	Inherits ADataHelper

#Region "Constructor"

	Protected Sub New()

	End Sub

#End Region


	Public MustOverride Sub ChangeOptionsValue(newValue As String, optionKey As String)

	Public MustOverride Function GetValueFromOptions(Of T)(name As String) As T

	Public MustOverride Function GetValueFromOptions(keyName As String) As String

	Public MustOverride Sub DeleteOptionRow(keyName As String)

	Public MustOverride Function GetWorkflowEnabledSteps() As IEnumerable(Of Utilities.IWorkflowDefinition)

End Class
End Namespace
