Imports System.Diagnostics
Imports System.Windows.Input

''' <summary>
''' A command whose sole purpose is to relay its functionality to other
''' objects by invoking delegates. The default return value for the 
''' CanExecute method is 'true'.
''' </summary>
Public Class RelayCommand
    Implements ICommand

#Region " Fields "

    ''' <summary>
    ''' A Nothing predicate is allowed and means the command is always enabled.
    ''' </summary>
    Private ReadOnly _canExecute As Predicate(Of Object)
    Private ReadOnly _execute As Action(Of Object)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Creates a new command that can always execute.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    Public Sub New(execute As Action(Of Object))
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Creates a new command
    ''' </summary>
    ''' <param name="execute">The execution logic</param>
    ''' <param name="canExecute">The execution status logic</param>
    Public Sub New(execute As Action(Of Object), canExecute As Predicate(Of Object))
        ' Rejecting a missing action here makes the error appear when the command is built
        ' rather than on the first click.
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        End If

        _execute = execute
        _canExecute = canExecute
    End Sub

#End Region

#Region " ICommand Members "

    <DebuggerStepThrough()>
    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        ' Without a predicate this is always True; with one, the parameter is passed through
        ' unchanged.
        Return _canExecute Is Nothing OrElse _canExecute(parameter)
    End Function

    ''' <summary>
    ''' Raised when NotifyCanExecuteChanged is called
    ''' </summary>
    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged

        AddHandler(value As EventHandler)
            ' Handlers are attached to the static CommandManager.RequerySuggested rather than
            ' kept on this instance, so WPF re-queries CanExecute whenever it suggests a
            ' requery. CommandManager holds these handlers weakly, so a subscriber must keep
            ' its own reference to the delegate.
            AddHandler CommandManager.RequerySuggested, value
        End AddHandler

        RemoveHandler(value As EventHandler)
            RemoveHandler CommandManager.RequerySuggested, value
        End RemoveHandler

        RaiseEvent(sender As Object, e As EventArgs)
            ' Raising the event asks WPF to re-query every command, not only this one; sender
            ' and e are ignored.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent

    End Event

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _execute(parameter)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Explicitly raises the CanExecuteChanged event. The WPF Command
    ''' infrastructure can also trigger this event automatically as a
    ''' result of other events within the system, so the manual calling
    ''' of this method is optional.
    ''' </summary>
    Public Sub NotifyCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, EventArgs.Empty)
    End Sub

#End Region

End Class

''' <summary>
''' A command whose sole purpose is to relay its functionality to other
''' objects by invoking delegates. The default return value for the 
''' CanExecute method is 'true'.
''' </summary>
''' <typeparam name="T">The type of command parameter.</typeparam>
Public Class RelayCommand(Of T)
    Implements ICommand

#Region " Fields "

    ReadOnly _canExecute As Predicate(Of T)

    ReadOnly _execute As Action(Of T)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Creates a new command that can always execute.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    Public Sub New(execute As Action(Of T))
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Creates a new command.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    ''' <param name="canExecute">The execution status logic.</param>
    Public Sub New(execute As Action(Of T), canExecute As Predicate(Of T))
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        End If

        _execute = execute
        _canExecute = canExecute
    End Sub

#End Region

#Region " ICommand Members "

    <DebuggerStepThrough()>
    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        ' A Nothing parameter becomes the default of T, such as 0 for Integer; a value that
        ' cannot be converted to T throws.
        Return _canExecute Is Nothing OrElse _canExecute(CType(parameter, T))
    End Function

    ''' <summary>
    ''' Raised when NotifyCanExecuteChanged is called
    ''' </summary>
    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged

        AddHandler(value As EventHandler)
            ' Same routing as the non-generic command: subscriptions go to CommandManager, not
            ' to this instance.
            AddHandler CommandManager.RequerySuggested, value

        End AddHandler

        RemoveHandler(value As EventHandler)
            RemoveHandler CommandManager.RequerySuggested, value

        End RemoveHandler

        RaiseEvent(sender As Object, e As EventArgs)
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent

    End Event

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        ' Uses the same conversion as CanExecute, so the action receives the same T the
        ' predicate checked.
        _execute(CType(parameter, T))

    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Explicitly raises the CanExecuteChanged event. The WPF Command
    ''' infrastructure can also trigger this event automatically as a
    ''' result of other events within the system, so the manual calling
    ''' of this method is optional.
    ''' </summary>
    Public Sub NotifyCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, EventArgs.Empty)
    End Sub

#End Region

End Class
