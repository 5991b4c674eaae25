' Reads, updates and deletes rows of the Options table by OptionKey, using parameterized SQL
' passed to the inherited Update, Delete and GetSingleItemQuery helpers. The generic getter is
' built on the string getter and converts its result to T. The workflow method takes the enabled
' workflows from WorkflowOptionsTest and turns them into XML. It then projects each Workflow/Step
' element into a workflow definition, keeping only the steps whose Enabled text parses to True.
Imports System.Xml.Linq
Imports ERecordingModule.DataAccess.Sql
Imports ERecordingModule.DataAccess.Test
Imports ERecordingModule.Extensions

Namespace DataAccess.Entity
    Friend Class OptionsSqlProvider
        Inherits AOptionsProvider

        Public Overrides Sub ChangeOptionsValue(newValue As String, optionKey As String)
            Dim args As New List(Of IDbDataParameter)
            args.Add(New Parameter("@OptionValue", DbType.String, newValue))
            args.Add(New Parameter("@OptionKey", DbType.String, optionKey))
            ' A key with no matching row leaves the table unchanged, because the statement only
            ' updates and never inserts.
            Dim sqlQuery = "UPDATE Options Set OptionValue = @OptionValue WHERE OptionKey = @OptionKey"
            Update(sqlQuery, args)
        End Sub

        ''' <summary>
        ''' A Nothing value and any exception thrown by the conversion both return Nothing, which is
        ''' the default of T for value types (0 for Integer, False for Boolean). Callers therefore
        ''' cannot tell a stored default from a failed read.
        ''' </summary>
        Public Overrides Function GetValueFromOptions(Of T)(name As String) As T
            Dim value As Object = GetValueFromOptions(name)

            If value IsNot Nothing Then
                Try
                    Return CType(value, T)
                Catch
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Function

        Public Overrides Function GetValueFromOptions(keyName As String) As String
            Dim query = "SELECT OptionValue From Options WHERE OptionKey = @KeyName"
            Return GetSingleItemQuery(Of String)(query, New Parameter("@KeyName", DbType.String, keyName))
        End Function

        Public Overrides Sub DeleteOptionRow(keyName As String)
            Dim args As New List(Of IDbDataParameter)
            args.Add(New Parameter("@OptionKey", DbType.String, keyName))
            Dim sqlQuery = "DELETE FROM Options WHERE OptionKey = @OptionKey"
            Delete(sqlQuery, args)
        End Sub

        Public Overrides Function GetWorkflowEnabledSteps() As IEnumerable(Of Utilities.IWorkflowDefinition)
            Dim allWorkflows = WorkflowOptionsTest.GetEnabledWorkflows()

            Dim XmlRoot = allWorkflows.ToXmlElements()

            ' For a sequence of elements, Value gives the first matching child's text, or Nothing
            ' when there is none. Every step therefore needs an Enabled element, and every enabled
            ' step needs an Order element, or the Parse calls below throw.
            Dim workflowSteps = From workflowStep In XmlRoot.Elements("Workflow").Elements("Step")
                                Select Name = workflowStep.@name,
                                    Instancename = workflowStep.Elements("Instance").Value,
                                    StepNumber = workflowStep.Elements("Order").Value,
                                    Enabled = workflowStep.Elements("Enabled").Value,
                                    IsUserDefined = workflowStep.Elements("IsUserDefined").Value

            Dim workflowDefinitions As New List(Of Utilities.IWorkflowDefinition)

            For Each [step] In workflowSteps
                ' Boolean.Parse accepts "True" or "False" in any letter case; any other text
                ' throws and stops the whole method.
                Dim isEnabled = Boolean.Parse([step].Enabled)

                If isEnabled = True Then
                    Dim workflowDefinition As New Utilities.Workflow.WorkflowDefinition With {
                    .Name = [step].Name,
                    .StepOrder = Int32.Parse([step].StepNumber),
                    .ClassInstanceName = [step].Instancename,
                    .Enabled = isEnabled,
                    .IsUserDefined = If(String.IsNullOrEmpty([step].IsUserDefined), False, Boolean.Parse([step].IsUserDefined))
                        }

                    workflowDefinitions.Add(workflowDefinition)
                End If
            Next

            Return workflowDefinitions

        End Function

    End Class
End Namespace
