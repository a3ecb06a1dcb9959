''' <summary>
''' The about box of every Visual Basic Windows Forms part: the assembly's title, version,
''' copyright, company and description, read through My.Application.Info.
''' </summary>
Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim info = My.Application.Info
        Text = $"About {info.Title}"
        LabelProductName.Text = info.ProductName
        LabelVersion.Text = $"Version {info.Version}"
        LabelCopyright.Text = info.Copyright
        LabelCompanyName.Text = info.CompanyName
        TextBoxDescription.Text = info.Description
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Close()
    End Sub

End Class
