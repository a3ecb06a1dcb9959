Imports System.Windows

''' <summary>
''' About Box - SDK
''' </summary>
Public Class AboutBox
    ''' <summary>
    ''' The parent becomes the Owner, so the dialog stays in front of it and is minimized and closed
    ''' along with it.
    ''' </summary>
    Public Sub New(ByVal parent As Window)
        InitializeComponent()
        Me.Owner = parent
    End Sub

    ''' <summary>
    ''' Gets the description for this module.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            ' Joins the assembly description with fixed sample text, one item per line.
            Return My.Application.Info.Description & Environment.NewLine & "SDK programming example, written in Visual Basic" & Environment.NewLine & Environment.NewLine & "Example Measurement Systems, a division of Sample Holding" & Environment.NewLine & "Sample Street 1" & Environment.NewLine & "12345 Sampletown" & Environment.NewLine & "Germany" & Environment.NewLine & Environment.NewLine & "https://www.daq-vendor.example"
        End Get
    End Property

    ''' <summary>
    ''' Gets the title of the current application or assembly.
    ''' </summary>
    Public ReadOnly Property ProductTitle() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    ''' <summary>
    ''' Gets the application's embedded name parameter. 
    ''' </summary>
    Public ReadOnly Property AppName() As String
        Get
            Return My.Application.Info.ProductName
        End Get
    End Property

    ''' <summary>
    ''' Gets the application version information.
    ''' </summary>
    Public ReadOnly Property AppVersion() As String
        Get
            ' The four-part version from the assembly, such as 1.0.0.0.
            Return My.Application.Info.Version.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Gets the copyright information of the current application.
    ''' </summary>
    Public ReadOnly Property CopyRight() As String
        Get
            Return My.Application.Info.Copyright
        End Get
    End Property

    ''' <summary>
    ''' Gets the Company embedded name parameter.
    ''' </summary>
    Public ReadOnly Property Company() As String
        Get
            Return My.Application.Info.CompanyName
        End Get
    End Property


    Private Sub Button_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Closing rather than hiding means this window cannot be shown again; create a new
        ' AboutBox each time.
        Me.Close()
    End Sub

End Class
