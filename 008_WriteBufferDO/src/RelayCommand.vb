' Wraps an execute delegate and an optional can-execute predicate as a WPF ICommand. Subscribers
' to CanExecuteChanged are attached to CommandManager.RequerySuggested, so WPF's own requery
' triggers them. They are also attached to a private event, which RaiseCanExecuteChanged fires
' straight away. A command without a predicate always executes and keeps no subscribers, because
' its state can never change.
Imports System
Imports System.Windows.Input

Public Class RelayCommand
    Implements ICommand
#Region " Fields "

    ''' <summary>
    ''' Lets RaiseCanExecuteChanged notify subscribers at once instead of waiting for WPF's next
    ''' requery.
    ''' </summary>
    Private Event _internalCanExecuteChanged As EventHandler
    Private ReadOnly _execute As Action(Of Object)
    Private ReadOnly _canExecute As Predicate(Of Object)

#End Region ' Fields

#Region " Constructors "

    ''' <summary>
    ''' Create a new command that can always execute.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    Public Sub New(execute As Action(Of Object))
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Create a new command.
    ''' </summary>
    ''' <param name="execute">The execution logic.</param>
    ''' <param name="canExecute">The execution status logic.</param>
    '<exception cref="ArgumentNullException">If the execute argument is null.</exception>
    Public Sub New(execute As Action(Of Object), canExecute As Predicate(Of Object))
        ' An action is required. A missing predicate is allowed and means the command is always
        ' enabled.
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        End If

        _execute = execute
        _canExecute = canExecute
    End Sub

#End Region ' Constructors

#Region " ICommand Members "

    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged
        AddHandler(ByVal value As EventHandler)
            ' Without a predicate the result never changes, so subscribers are not kept.
            If _canExecute IsNot Nothing Then
                AddHandler CommandManager.RequerySuggested, value
                AddHandler _internalCanExecuteChanged, value
            End If
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            If _canExecute IsNot Nothing Then
                RemoveHandler CommandManager.RequerySuggested, value
                RemoveHandler _internalCanExecuteChanged, value
            End If
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
            ' Raising CanExecuteChanged by name only asks WPF to query every command again.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent
    End Event

    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        ' With no predicate the answer is True; otherwise the predicate decides for the given
        ' parameter.
        Return If(_canExecute Is Nothing, True, _canExecute.Invoke(parameter))
    End Function

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _execute.Invoke(parameter)
    End Sub

#End Region ' ICommand Members

#Region " Public Methods "

    ''' <summary>
    ''' Raises the CanExecuteChanged event.
    ''' </summary>
    Public Sub RaiseCanExecuteChanged()
        ' Does nothing without a predicate, matching the AddHandler rule that no subscribers were
        ' kept.
        If _canExecute IsNot Nothing Then
            OnCanExecuteChanged()
        End If
    End Sub

#End Region ' Public Methods

#Region " Protected Methods "

    Private Sub OnCanExecuteChanged()
        RaiseEvent _internalCanExecuteChanged(Me, EventArgs.Empty)
    End Sub

#End Region ' Protected Methods

End Class
