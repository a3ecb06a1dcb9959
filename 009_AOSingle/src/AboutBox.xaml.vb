' About dialog whose read-only string properties expose the running assembly's metadata from
' My.Application.Info. The constructor attaches the dialog to its owner window, and the button
' handler closes it.
Imports System.ComponentModel
Imports System.Windows

Partial Public Class AboutBox
    ''' <summary>
    ''' Setting Owner keeps the dialog above the calling window and closes it together with that
    ''' window.
    ''' </summary>
    Public Sub New(parent As Window)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the Me.InitializeComponent() call.
        Me.Owner = parent

    End Sub

    Public ReadOnly Property Description As String
        Get
            ' Joins the assembly description and fixed text lines with Environment.NewLine; two
            ' newlines in a row leave a blank line.
            Return My.Application.Info.Description & Environment.NewLine &
                "SDK programming example, written in Visual Basic" & Environment.NewLine & Environment.NewLine &
                "Example Instruments, a division of Sample Holdings" & Environment.NewLine &
                "Samplestreet 1" & Environment.NewLine &
                "D-00000 Sampletown" & Environment.NewLine &
                "Germany" & Environment.NewLine & Environment.NewLine &
                "https://www.instruments.example"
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
            Return My.Application.Info.Version.ToString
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
        ' Closing ends the modal ShowDialog call made by the opening window.
        Me.Close()
    End Sub

End Class
