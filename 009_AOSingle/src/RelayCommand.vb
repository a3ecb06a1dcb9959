Imports System.Windows.Input

''' <summary>
''' Implements the <see cref="System.Windows.Input.ICommand">ICommand</see> interface for easy binding application logic functionality to UI.
''' </summary>
Public Class RelayCommand
    Implements ICommand

#Region "Private fields"

    ''' <summary>
    ''' Action to execute
    ''' </summary>
    Private ReadOnly _execute As Action(Of Object)

    ''' <summary>
    ''' Action to check whether the command can be executed
    ''' </summary>
    Private ReadOnly _canExecute As Predicate(Of Object)

    ''' <summary>
    ''' Internal event used for propagating the Request Suggestion
    ''' </summary>
    Private Event _internalCanExecuteChanged As EventHandler

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Creates RelayCommand with a predicate that always returns true (can execute always).
    ''' </summary>
    ''' <param name="execute">The (lambda) expression to execute</param>
    Public Sub New(execute As Action(Of Object))
        Me.New(execute, Nothing)
    End Sub

    ''' <summary>
    ''' Creates RelayCommand
    ''' </summary>
    ''' <param name="execute">The (lambda) expression to execute</param>
    ''' <param name="canExecute">The (lambda) expression to verify if this command can be exectued (true when null).</param>
    Public Sub New(execute As Action(Of Object), canExecute As Predicate(Of Object))

        ' Rejected here so Execute can call the delegate without a check.
        If execute Is Nothing Then
            Throw New ArgumentNullException(NameOf(execute))
        End If

        Me._execute = execute
        Me._canExecute = canExecute
    End Sub

#End Region

#Region "ICommand implementation"

    ''' <summary>
    ''' Add or Removes the delegate to the Request Suggested event
    ''' </summary>
    Public Custom Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged
        AddHandler(value As EventHandler)
            ' Without a predicate the command is always executable, so handlers are not stored and
            ' never called.
            If _canExecute IsNot Nothing Then
                AddHandler CommandManager.RequerySuggested, value
                ' Handlers are subscribed to both events, so they run on WPF's global requery and
                ' on RaiseCanExecuteChanged.
                AddHandler _internalCanExecuteChanged, value
            End If
        End AddHandler

        RemoveHandler(value As EventHandler)
            If _canExecute IsNot Nothing Then
                RemoveHandler CommandManager.RequerySuggested, value
                RemoveHandler _internalCanExecuteChanged, value
            End If
        End RemoveHandler

        RaiseEvent(sender As Object, e As EventArgs)
            ' Raising CanExecuteChanged only asks WPF for a global requery. It does not call the
            ' handlers directly.
            CommandManager.InvalidateRequerySuggested()
        End RaiseEvent
    End Event

    Public Function CanExecute(parameter As Object) As Boolean Implements ICommand.CanExecute
        Return If(_canExecute Is Nothing, True, _canExecute(parameter))
    End Function

    Public Sub Execute(parameter As Object) Implements ICommand.Execute
        _execute(parameter)
    End Sub

    ''' <summary>
    ''' The method that is called to raise the canExecute event.
    ''' </summary>
    Public Sub RaiseCanExecuteChanged()
        ' Does nothing without a predicate, matching the AddHandler branch where nothing was
        ' subscribed.
        If _canExecute IsNot Nothing Then
            OnCanExecuteChanged()
        End If
    End Sub

    Private Sub OnCanExecuteChanged()
        ' Handlers run synchronously on the calling thread.
        RaiseEvent _internalCanExecuteChanged(Me, EventArgs.Empty)
    End Sub

#End Region

End Class
