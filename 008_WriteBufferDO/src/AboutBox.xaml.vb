' An About dialog for the program: the constructor loads the designer layout and attaches the
' dialog to the given owner window, the read-only properties return texts from the assembly
' information through My.Application.Info, and the button handler closes the window.
Imports System.Windows

''' <summary>
''' Used for an About box for the program.
''' </summary>
Partial Public Class AboutBox

    ''' <summary>
    ''' With Owner set, WPF keeps the dialog in front of the parent and closes or minimizes it along
    ''' with the parent.
    ''' </summary>
    Sub New(parent As Window)
        ' This call is required by the designer.
        InitializeComponent()

        ' Set the parent window
        Me.Owner = parent
    End Sub

    Public ReadOnly Property Description() As String
        Get
            ' Each double NewLine leaves a blank line, giving three text blocks under the assembly
            ' description.
            Return My.Application.Info.Description &
                System.Environment.NewLine &
                "SDK programming example, written in Visual Basic" &
                System.Environment.NewLine &
                System.Environment.NewLine &
                "Example Instruments, a division of Sample Holding" &
                System.Environment.NewLine &
                "Sample Road 1" & System.Environment.NewLine &
                "00000 Sampletown" & System.Environment.NewLine &
                "Germany" & System.Environment.NewLine &
                System.Environment.NewLine &
                "https://www.instruments.example"
        End Get
    End Property

    Public ReadOnly Property ProductTitle() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public ReadOnly Property AppName() As String
        Get
            Return My.Application.Info.ProductName
        End Get
    End Property

    Public ReadOnly Property AppVersion() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    Public ReadOnly Property CopyRight() As String
        Get
            Return My.Application.Info.Copyright
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return My.Application.Info.CompanyName
        End Get
    End Property

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

End Class
