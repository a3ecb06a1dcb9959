' Main window that creates its view model as DataContext, opens the About dialog modally and keeps
' the info box scrolled down.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class MainWindow
    Inherits Window
    Public Sub New()
        InitializeComponent()
        Dim viewModel As New MainViewModel()
        ' Hooking Closed lets the view model dispose its module locator.
        AddHandler Closed, AddressOf viewModel.OnWindowClosed
        DataContext = viewModel
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs)
        Dim aboutBox As New AboutBox(Me)
        aboutBox.ShowDialog()
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As TextChangedEventArgs)
        TextBoxInfo.ScrollToEnd()
    End Sub

End Class
