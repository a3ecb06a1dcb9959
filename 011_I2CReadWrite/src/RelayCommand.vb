' Wraps an action and an optional predicate as a WPF command. With a predicate, each
' CanExecuteChanged subscriber is hooked to both the command manager's requery event and a private
' event, which RaiseCanExecuteChanged fires. Without one, the command always reports executable
' and keeps no subscribers.
Imports System.Windows.Input

Public Class RelayCommand
    Implements ICommand

    Private ReadOnly _execute As Action(Of Object)
    Private ReadOnly _canExecute As Predicate(Of Object)

    ''' <summary>
    ''' Lets RaiseCanExecuteChanged notify this command's own subscribers at once, without a global
    ''' requery.
    ''' </summary>
    Private Event _internalCanExecuteChanged As EventHandler

    Public Sub New(execute As Action(Of Object))
        Me.New(execute, Nothing)
    End Sub

    Public Sub New(execute As Action(Of Object), canExecute As Predicate(Of Object))
        If execute Is Nothing Then
            Throw New ArgumentNullException("execute")
        End If

        _execute = execute
        _canExecute = canExecute
    End Sub

    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged

        AddHandler(ByVal value As EventHandler)
            ' Without a predicate the answer never changes, so the handler is dropped.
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

        RaiseEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Raising the public event asks every command to requery; it does not fire the private
            ' event.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent
    End Event

    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        Return If(_canExecute Is Nothing, True, _canExecute(parameter))
    End Function

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _execute(parameter)
    End Sub

    Public Sub RaiseCanExecuteChanged()
        If _canExecute IsNot Nothing Then
            OnCanExecuteChanged()
        End If
    End Sub

    Private Sub OnCanExecuteChanged()
        RaiseEvent _internalCanExecuteChanged(Me, EventArgs.Empty)
    End Sub

End Class
