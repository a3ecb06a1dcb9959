Imports System.Windows

Public Class MainWindow

    ''' <summary>
    ''' Opens the About box modally, with this window as its owner.
    ''' </summary>
    Private Sub BtnInfo_Click(sender As Object, e As RoutedEventArgs)
        Dim infoDialog As New AboutBox(Me)
        infoDialog.ShowDialog()
    End Sub
End Class
