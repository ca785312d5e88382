''' <summary>
''' Shows the proxy host and port in the title; only OK copies the typed credentials into _ProxUser
''' and _ProxPass.
''' </summary>
Public Class frmProxy

    Private Sub frmProxy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = String.Format("Proxy Login - {0}:{1}", _Prox, _ProxPort)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _ProxUser = tbUser.Text
        _ProxPass = tbPass.Text
        Close()
    End Sub
End Class
