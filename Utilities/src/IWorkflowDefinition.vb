''' <summary>
''' Describes one workflow step by its class, assembly, StepOrder position, and enabled and
''' user-defined flags.
''' </summary>
Public Interface IWorkflowDefinition
    Property Name As String
    Property ClassInstanceName As String
    Property AssemblyName As String
    Property StepOrder As Integer
    Property Enabled As Boolean
    Property IsUserDefined As Boolean
End Interface
