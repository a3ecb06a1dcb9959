Imports System.Windows
Imports System.Windows.Controls

Class MainWindow
    Private _mainViewModel As MainViewModel

    Public Sub New()
        InitializeComponent()
        AddHandler Loaded, AddressOf OnLoaded
    End Sub

    ''' <summary>
    ''' The view model is created only after the window has loaded. DataContext is assigned after
    ''' Init, so the bindings read the modules that Init found.
    ''' </summary>
    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        ' Create the view model and assign it as DataContext
        _mainViewModel = New MainViewModel()

        '  When the application window is closing, call the view model.
        AddHandler Closing, AddressOf _mainViewModel.OnWindowClosing

        _mainViewModel.Init()
        DataContext = _mainViewModel
    End Sub

    Private Sub BtnInfo_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim aboutWindow As AboutBox = New AboutBox(Me)
        aboutWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps the newest log entry in view as text is appended.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        TextBoxInfo.ScrollToEnd()
    End Sub

End Class
