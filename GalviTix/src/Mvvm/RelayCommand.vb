Imports System
Imports System.Windows.Input

Namespace Mvvm
''' <summary>
''' Details on this code can be found at <a href="http://msdn.microsoft.com/en-us/magazine/dd419663.aspx"></a>.
''' </summary>
''' <typeparam name="T"></typeparam>
''' <remarks></remarks>
Public Class RelayCommand(Of T)
    Implements ICommand

    ''' <summary>
    ''' Wraps a delegate as an ICommand. The parameter is cast to T on every call, so a binding that
    ''' passes an object of an unrelated reference type makes CanExecute or Execute throw
    ''' InvalidCastException.
    ''' </summary>
    Private ReadOnly _execute As Action(Of T) = Nothing
    Private ReadOnly _canExecute As Predicate(Of T) = Nothing

    ''' <summary>
    ''' Creates a new command that can always execute.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    Public Sub New(ByVal execute As Action(Of T))
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Creates a new command.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    ''' <param name="canExecute">The execution status logic.</param>
    Public Sub New(ByVal execute As Action(Of T), ByVal canExecute As Predicate(Of T))
        ' A command without an action is rejected here, so Execute never has to check for Nothing.
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        Else
            _execute = execute
            _canExecute = canExecute
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Function CanExecute(ByVal parameter As Object) As Boolean Implements ICommand.CanExecute
        ' Without a predicate the command is always enabled.
        Return If(_canExecute Is Nothing, True, _canExecute(CType(parameter, T)))
    End Function

    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged
        AddHandler(value As EventHandler)
            ' Handlers are hooked to CommandManager.RequerySuggested only when there is a
            ' predicate, because a command that is always enabled has nothing to requery.
            If _canExecute IsNot Nothing Then
                AddHandler CommandManager.RequerySuggested, value
            End If
        End AddHandler

        RemoveHandler(value As EventHandler)
            If _canExecute IsNot Nothing Then
                RemoveHandler CommandManager.RequerySuggested, value
            End If
        End RemoveHandler

        RaiseEvent(sender As System.Object, e As System.EventArgs)
            ' Raising this event makes WPF requery every command in the application, not only this
            ' one.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent

    End Event

    Public Sub Execute(ByVal parameter As Object) Implements ICommand.Execute
        _execute(CType(parameter, T))
    End Sub

End Class
''' <summary>
''' RelayCommand class
''' </summary>
Public Class RelayCommand
    Implements ICommand

    Private ReadOnly _execute As Action
    Private ReadOnly _canExecute As Func(Of Boolean)

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="execute">action to execute</param>

    ''' <summary>
    ''' Creates a new command that can always execute.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    Public Sub New(ByVal execute As Action)
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Constructor 
    ''' </summary>
    ''' <param name="execute">action</param>
    ''' <param name="canExecute">function to indicate when the action can be executed</param>
    Public Sub New(ByVal execute As Action, ByVal canExecute As Func(Of Boolean))
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        End If
        _execute = execute
        _canExecute = canExecute
    End Sub

    ''' <summary>
    ''' CanExecute method 
    ''' </summary>
    ''' <param name="parameter">argument</param>
    ''' <returns>Boolean value that indicates whether the action can be executed.</returns>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overloads Function CanExecute(ByVal parameter As Object) As Boolean Implements ICommand.CanExecute
        ' OrElse short-circuits, so the predicate is only called when one was given.
        Return _canExecute Is Nothing OrElse _canExecute()
    End Function

    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged
        AddHandler(value As EventHandler)
            If _canExecute IsNot Nothing Then
                AddHandler CommandManager.RequerySuggested, value
            End If
        End AddHandler

        RemoveHandler(value As EventHandler)
            If _canExecute IsNot Nothing Then
                RemoveHandler CommandManager.RequerySuggested, value
            End If
        End RemoveHandler

        RaiseEvent(sender As System.Object, e As System.EventArgs)
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent

    End Event

    ''' <summary>
    ''' Execute method
    ''' </summary>
    ''' <param name="parameter">argument</param>
    Public Overloads Sub Execute(ByVal parameter As Object) Implements ICommand.Execute
        ' The command parameter is ignored; the action takes no argument.
        _execute()
    End Sub
End Class
End Namespace
