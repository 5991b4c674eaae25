Imports System.ComponentModel

Namespace Workflow
    ''' <summary>
    ''' Describes one step for binding; only Name, StepOrder and Enabled raise PropertyChanged.
    ''' </summary>
    Public Class WorkflowDefinition
        Implements INotifyPropertyChanged
        Implements IWorkflowDefinition

        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so Name reads as empty until it is set.
        ''' </summary>
        Private _friendlyName As String = String.Empty
        Private _classInstanceName As String = String.Empty
        Private _assemblyName As String = String.Empty
        ''' <summary>
        ''' Defaults to 0 until set, so definitions whose StepOrder is never assigned all share
        ''' order 0.
        ''' </summary>
        Private _stepOrder As Integer
        ''' <summary>
        ''' Defaults to False, so a new definition is disabled until Enabled is set.
        ''' </summary>
        Private _enabled As Boolean
        Private _isUserDefined As Boolean = False

        Public Property Name() As String Implements IWorkflowDefinition.Name
            Get
                Return Me._friendlyName
            End Get
            Set(ByVal value As String)
                Me._friendlyName = value
                ' The event is raised after the field is assigned, so handlers that read Name see
                ' the new value; it is raised on every set, even when the value is unchanged.
                NotifyPropertyChanged("Name")
            End Set
        End Property

        Public Property ClassInstanceName() As String Implements IWorkflowDefinition.ClassInstanceName
            Get
                Return Me._classInstanceName
            End Get
            Set(ByVal value As String)
                Me._classInstanceName = value
                ' A value with a dot sets AssemblyName; for example, "Docs.Steps.Ocr" sets
                ' AssemblyName to "Docs".
                If Not String.IsNullOrEmpty(Me._classInstanceName) AndAlso Me._classInstanceName.Contains(".") Then
                    ' Only the text before the first dot is kept; a value that begins with a dot,
                    ' such as ".Ocr", sets AssemblyName to an empty string.
                    Me._assemblyName = Me._classInstanceName.Substring(0, Me._classInstanceName.IndexOf("."))
                End If
            End Set
        End Property

        Public Property AssemblyName() As String Implements IWorkflowDefinition.AssemblyName
            Get
                Return _assemblyName
            End Get
            Set(ByVal value As String)
                ' A later non-empty ClassInstanceName overwrites this; a null or empty one leaves
                ' it unchanged.
                _assemblyName = value
            End Set
        End Property

        Public Property StepOrder() As Integer Implements IWorkflowDefinition.StepOrder
            Get
                Return _stepOrder
            End Get
            Set(ByVal value As Integer)
                _stepOrder = value
                ' As with Name, the event fires on every assignment, including one that repeats
                ' the current order.
                NotifyPropertyChanged("StepOrder")
            End Set
        End Property

        Public Property Enabled() As Boolean Implements IWorkflowDefinition.Enabled
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                ' The event fires after the new value is stored, so a handler that reads Enabled
                ' gets the updated flag.
                _enabled = value
                NotifyPropertyChanged("Enabled")
            End Set
        End Property

        Public Property IsUserDefined() As Boolean Implements IWorkflowDefinition.IsUserDefined
            Get
                Return _isUserDefined
            End Get
            Set(ByVal value As Boolean)
                _isUserDefined = value
            End Set
        End Property

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setting properties before any
        ''' binding exists raises no error.
        ''' </summary>
        Private Sub NotifyPropertyChanged(ByVal info As String)
            ' The string must match the property name exactly, or bound controls do not refresh.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    End Class
End Namespace
