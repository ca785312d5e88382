''' <summary>
''' Fills the About dialog's caption and labels from the application's assembly title, version and
''' description when the form loads.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "About " & My.Application.Info.Title
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        lblDescription.Text = My.Application.Info.Description
    End Sub
End Class
