Imports System.Windows

Public Class MainWindow
    Private ReadOnly _mainViewModel As MainViewModel

    ''' <summary>
    ''' The view model opens the driver and finds the modules; closing the window closes the
    ''' driver.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _mainViewModel = New MainViewModel()
        AddHandler Closed, AddressOf _mainViewModel.OnWindowClosed
        DataContext = _mainViewModel
    End Sub

    ''' <summary>
    ''' Opens the About box modally, with this window as its owner.
    ''' </summary>
    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs)
        Dim infoDialog As New AboutBox(Me)
        infoDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps the newest log entry in view.
    ''' </summary>
    Private Sub TextBoxInfo_TextChanged(sender As Object, e As Controls.TextChangedEventArgs)
        TextBoxInfo.ScrollToEnd()
    End Sub
End Class
