Public Class frmAboutBox

    Private Sub frmAboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Show name and version of the program.
        Me.Text = "About " & My.Application.Info.Title
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
