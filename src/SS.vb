''' <summary>
''' Runs a splash form. On load, exactly one command-line argument cuts the minimum display time to
''' 1 ms. Otherwise it is 100 ms, and the form hands itself to frmMain's timer with fOut cleared for
''' a fade-in. Clicking pbEMIS stops that timer and closes the form. Disposal hides and disposes
''' frmMain.niDA.
''' </summary>
Public NotInheritable Class SS

    Private Sub SS_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        frmMain.niDA.Visible = False
        frmMain.niDA.Dispose()
    End Sub

    Private Sub SS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If My.Application.CommandLineArgs.Count = 1 Then
            My.Application.MinimumSplashScreenDisplayTime = 1
        Else
            My.Application.MinimumSplashScreenDisplayTime = 100
            frmMain.frm = Me
            frmMain.fOut = False  'Fade-in
            frmMain.tmr.Enabled = True
        End If
    End Sub

    Private Sub pbEMIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEMIS.Click
        Try
            frmMain.tmr.Stop()
            My.Application.MinimumSplashScreenDisplayTime = 1
            Me.Close()
        Catch
            Me.Close()
        End Try
    End Sub
End Class
