''' <summary>
''' Shows the banner with the program's title and version; OK closes it.
''' </summary>
Public Class formAbout

    Private Sub formAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub
End Class
