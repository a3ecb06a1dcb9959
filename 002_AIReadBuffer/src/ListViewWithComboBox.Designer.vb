Partial Class ListViewWithComboBox
    Inherits ListView

    ''/ Private variables
    Private components As System.ComponentModel.IContainer


    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
    End Sub


    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) AndAlso (components IsNot Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
