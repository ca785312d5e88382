Public Class frmSign

    Private Sub frmSign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        chkConfirm.Checked = False
    End Sub

    ''' <summary>However the dialog closes, _signed tells whether the confirmation was ticked.</summary>
    Private Sub frmSign_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        _signed = chkConfirm.Checked
    End Sub
End Class
