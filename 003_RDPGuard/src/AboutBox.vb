''' <summary>
''' Shows the program's title, version, copyright and description from My.Application.Info.
''' </summary>
Public NotInheritable Class AboutBox

    ''' <summary>
    ''' Every time the box loads, it refills its labels from the assembly info. The window title and
    ''' LabelTitle both get the title, which is why the about test sees it twice.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        Me.LabelTitle.Text = My.Application.Info.Title
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelDescription.Text = My.Application.Info.Description
    End Sub

    ''' <summary>
    ''' Closing ends the modal display, and ShowDialog then returns to its caller.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
