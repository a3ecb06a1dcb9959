' Wraps an action and an optional predicate as a WPF ICommand: Execute runs the action and
' CanExecute asks the predicate, answering True when there is none. Handlers of CanExecuteChanged
' are attached to CommandManager.RequerySuggested and to a private event, so they hear both WPF's
' global requery and RaiseCanExecuteChanged.
Imports System.Windows.Input

Public Class RelayCommand
    Implements ICommand

    Private ReadOnly _execute As Action(Of Object)
    Private ReadOnly _canExecute As Predicate(Of Object)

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
            ' Without a predicate CanExecute is constant, so handlers are not stored at all.
            If Me._canExecute IsNot Nothing Then
                AddHandler CommandManager.RequerySuggested, value
                AddHandler _internalCanExecuteChanged, value
            End If
        End AddHandler

        RemoveHandler(ByVal value As EventHandler)
            If Me._canExecute IsNot Nothing Then
                RemoveHandler CommandManager.RequerySuggested, value
                RemoveHandler _internalCanExecuteChanged, value
            End If
        End RemoveHandler

        RaiseEvent(sender As Object, e As EventArgs)
            ' Raising CanExecuteChanged does not call stored handlers directly; it asks
            ' CommandManager to requery every command.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent
    End Event

    Private Event _internalCanExecuteChanged As EventHandler

    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        Return If(_canExecute Is Nothing, True, _canExecute(parameter))
    End Function

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _execute(parameter)
    End Sub

    ''' <summary>
    ''' Notifies only this command's handlers through the private event, with no global requery;
    ''' does nothing when there is no predicate.
    ''' </summary>
    Public Sub RaiseCanExecuteChanged()
        If Me._canExecute IsNot Nothing Then
            Me.OnCanExecuteChanged()
        End If
    End Sub

    Private Sub OnCanExecuteChanged()
        RaiseEvent _internalCanExecuteChanged(Me, EventArgs.Empty)
    End Sub

End Class
