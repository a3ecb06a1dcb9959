Imports System.Windows

Public Class MainWindow
    Private _mainViewModel As MainViewModel

    Public Sub New()
        InitializeComponent()
        AddHandler Loaded, AddressOf OnLoaded
    End Sub

    ''' <summary>
    ''' The view model is created only after the window has loaded; Init then locates modules and
    ''' selects the first one found, and the bindings read them once it is the DataContext.
    ''' </summary>
    Private Sub OnLoaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        _mainViewModel = New MainViewModel
        AddHandler Closed, AddressOf _mainViewModel.OnWindowClosed
        _mainViewModel.Init()
        DataContext = _mainViewModel
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs)
        Dim aboutDialog As New AboutBox(Me)
        aboutDialog.ShowDialog()
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As Controls.TextChangedEventArgs)
        TextBoxInfo.ScrollToEnd()
    End Sub

End Class
