' Shows a modal information window whose read-only properties take their text from the running
' assembly's metadata through My.Application.Info, for the window's markup to bind to. The
' constructor makes the calling window the Owner, and the single click handler closes the dialog.
Imports System.Windows

Public Class AboutBox

    Public Sub New(parent As Window)
        InitializeComponent()
        Owner = parent
    End Sub

    Public ReadOnly Property Description As String
        Get
            ' Puts the assembly description first, then fixed text lines joined by
            ' Environment.NewLine. Two NewLines in a row leave a blank line between blocks.
            Return My.Application.Info.Description & Environment.NewLine &
                   "SDK programming example, written in Visual Basic" & Environment.NewLine &
                   Environment.NewLine &
                   "Example Devices, a division of Sample Group GmbH" & Environment.NewLine &
                   "Sample Street 1" & Environment.NewLine &
                   "D-00000 Sampletown" & Environment.NewLine &
                   "Germany" & Environment.NewLine &
                   Environment.NewLine &
                   "https://www.vendor.example"
        End Get
    End Property

    Public ReadOnly Property ProductTitle As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public ReadOnly Property AppName As String
        Get
            Return My.Application.Info.ProductName
        End Get
    End Property

    Public ReadOnly Property AppVersion As String
        Get
            ' Version.ToString gives every defined component, for example 1.2.0.0.
            Return My.Application.Info.Version.ToString()
        End Get
    End Property

    Public ReadOnly Property CopyRight As String
        Get
            Return My.Application.Info.Copyright
        End Get
    End Property

    Public ReadOnly Property Company As String
        Get
            Return My.Application.Info.CompanyName
        End Get
    End Property

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub

End Class
