''' <summary>
''' The window: its bindings go to a MainViewModel, which is disposed when the window closes (an
''' enabled IRQ is disabled and the driver closed).
''' </summary>
Class MainWindow
    Private ReadOnly _viewModel As New MainViewModel()

    Public Sub New()
        InitializeComponent()
        DataContext = _viewModel
    End Sub

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        _viewModel.Dispose()
    End Sub

    Private Sub InfoTextBox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles InfoTextBox.TextChanged
        InfoTextBox.ScrollToEnd()
    End Sub
End Class
