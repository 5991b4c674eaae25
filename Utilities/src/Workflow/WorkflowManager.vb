' Turns the repository's definition group into an ordered chain of steppers for one item. The
' constructor sorts the definitions by StepOrder and skips disabled ones. For each remaining
' definition it builds a stepper by reflection from its assembly and class name, then hands it to
' the inherited addStep.
Imports System.Reflection
Imports Utilities.Contracts

Namespace Workflow

    Public Class WorkflowManager(Of T)
        Inherits AWorkflowStepper

        Private _repository As IWorkflowDefinitionRepository

        Public Sub New(ByVal itemToProcess As T, _
                       ByVal repository As IWorkflowDefinitionRepository)
            _repository = repository

            Dim paramList As New List(Of T)
            paramList.Add(itemToProcess)

            ' If FindGroup returns any IList other than a List(Of IWorkflowDefinition), this
            ' DirectCast raises InvalidCastException.
            Dim workflowDefinitions As List(Of IWorkflowDefinition) = DirectCast(_repository.FindGroup(), List(Of IWorkflowDefinition))
            ' OrderBy is stable, so definitions with equal StepOrder keep the order the repository
            ' gave them.
            workflowDefinitions = workflowDefinitions.OrderBy(Function(wf) wf.StepOrder).ToList()

            Dim hasUserDefinedSteps As Boolean = False
            For Each workflowDefinition As IWorkflowDefinition In workflowDefinitions
                If workflowDefinition.Enabled Then

                    If workflowDefinition.IsUserDefined Then
                        ' hasUserDefinedSteps stays False, so the first enabled user-defined
                        ' definition throws and construction fails.
                        If Not hasUserDefinedSteps Then
                            'UDW's not implemented yet
                            Throw New NotImplementedException("User Defined Workflows are not implemented inside of WorkflowManager")
                        End If
                    Else
                        ' The item goes in as a one-element argument array, so each stepper is
                        ' built with the item as its sole constructor argument.
                        addStep(GetStepDefinition(workflowDefinition, paramList.ToArray))
                    End If

                End If
            Next
        End Sub

        '==
        Private Function GetStepDefinition(ByVal definition As IWorkflowDefinition, _
                                           ByVal parameters() As Object) As IWorkflowStepper
            ' This instance only supplies the runtime type. It is built with the parameterless
            ' constructor, so a stepper type needs one as well as the one-argument constructor
            ' used below.
            Dim stepDefinition As Object = GetStepDefinition(definition)
            Dim fullyQualifiedStepper As Object

            If parameters IsNot Nothing AndAlso parameters.Count > 0 Then
                ' CreateInstance picks the constructor that matches the argument types; one item
                ' of type T needs a single T-compatible parameter, or MissingMethodException is
                ' thrown.
                fullyQualifiedStepper = Activator.CreateInstance(stepDefinition.GetType, parameters)
            Else
                fullyQualifiedStepper = Activator.CreateInstance(stepDefinition.GetType)
            End If

            Return DirectCast(fullyQualifiedStepper, IWorkflowStepper)

        End Function

        Public Function GetStepDefinition(ByVal definition As IWorkflowDefinition) As IWorkflowStepper
            'USE: definition.ClassInstanceName for the class type name
            'USE: Determine the Executing assembly
            'USE: definition.AssemblyName to retrieve type derived from IWorkflowStepper

            Dim executionPath As String = Assembly.GetExecutingAssembly.FullName
            ' A FullName such as "Name, Version=..., Culture=..., PublicKeyToken=..." reduces to
            ' "Name". When it equals definition.AssemblyName the type comes from this assembly,
            ' otherwise from the repository's assembly.
            If findAssemblyName(executionPath) = definition.AssemblyName Then
                Return DirectCast(Activator.CreateInstance(Assembly.GetExecutingAssembly.FullName, definition.ClassInstanceName).Unwrap, IWorkflowStepper)
            Else
                Return DirectCast(Activator.CreateInstance(_repository.ExecutingAssembly, definition.ClassInstanceName).Unwrap, IWorkflowStepper)
            End If

        End Function

        Private Function GetStepDefinition(ByVal name As String) As IWorkflowStepper
            Return DirectCast(Activator.CreateInstance(Assembly.GetExecutingAssembly.FullName, name).Unwrap, IWorkflowStepper)

        End Function

        Private Function findAssemblyName(ByVal assemblyFullName As String)
            If Not String.IsNullOrEmpty(assemblyFullName) Then
                ' IndexOf returns -1 when there is no comma, and then Substring throws
                ' ArgumentOutOfRangeException.
                Return assemblyFullName.Substring(0, assemblyFullName.IndexOf(","))
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Sort comparison for definitions: Nothing sorts before any definition, two Nothings
        ''' compare equal, and otherwise StepOrder ascends.
        ''' </summary>
        Private Shared Function CompareStepOrder(ByVal X As IWorkflowDefinition, ByVal Y As IWorkflowDefinition) As Integer
            Dim result As Integer

            If X Is Nothing Then
                Return If(Y Is Nothing, 0, -1)
            End If
            If Y Is Nothing Then
                Return 1
            End If
            result = X.StepOrder.CompareTo(Y.StepOrder)

            If result <> 0 Then
                Return result
            End If
            ' This line is reached only when the StepOrder values are equal, so it returns 0.
            Return X.StepOrder.CompareTo(Y.StepOrder)
        End Function

    End Class

End Namespace
