Imports System.Net

''' <summary>
''' Help menu tests that route the update check through a local proxy and capture the guide address
''' through a replacement opener on PATH.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub CheckForUpdatesComparesThePortalsVersion()
        ' The process-wide default proxy sends the update request to a local server, which serves
        ' whatever the version file holds on each pass.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:8080")
        Dim versionFile As String = Path.Combine(Ui.StandIns, "portal", "EMISPortal", "EOVersion.txt")
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Only the newer-version prompt is answered No, so no download is started;
                   ' every other box is OK'd.
                   Using d As New Dialogs(Function(dialog, message) If(dialog.Text.StartsWith("Newer"), DialogResult.No, DialogResult.OK))
                       ' The three served values are a higher version, the same version the title
                       ' shows, and one that cannot be parsed.
                       For Each served In {"9.0.0", "3.1.0", "3.x.0"}
                           File.WriteAllText(versionFile, served)
                           Ui.Invoke(f, "CheckForUpdatesToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                       Next
                       ' the portal is not there
                       WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
                       ' With the proxy on a port where nothing listens, the request fails, which
                       ' gives the fourth dialog.
                       Ui.Invoke(f, "CheckForUpdatesToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                       Assert.Equal(4, d.Seen.Count)
                       Assert.StartsWith("Newer Version '9.0.0' Available for Download: A Newer Version", d.Seen(0))
                       Assert.Equal("Up to Date: No Newer Version Currently Available.", d.Seen(1))
                       Assert.StartsWith("Unable to check for updates!", d.Seen(2))
                       Assert.StartsWith("Unable to check for updates!", d.Seen(3))
                   End Using
                   ' The status label is back to Ready after all four paths, including both
                   ' failures.
                   Assert.Equal("Ready...", f.lblTSS.Text)
               End Sub)
    End Sub
    <Fact>
    Public Sub SubmissionGuideOpensItsAddressWithXdgOpen()
        ' an xdg-open that notes what it was asked to open
        Dim bin As String = Ui.TempDir("xdg")
        Dim noted As String = Path.Combine(bin, "opened.txt")
        ' The script writes all its arguments to the noted file, so the test can read what the
        ' program asked to open.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & noted & """" & vbLf)
        ' Shell with Wait set to True blocks until chmod ends, so the script is executable before
        ' the menu handler runs.
        Shell("chmod +x " & Path.Combine(bin, "xdg-open"), AppWinStyle.Hide, True)
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Prepending bin makes this script win the PATH lookup over any installed opener.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchPath)
        Try
            Ui.Run(Sub() Ui.Invoke(Ui.Main(), "OnlineSubmissionToolStripMenuItem_Click", Nothing, EventArgs.Empty))
            ' The open happens in another process, so the test polls for the file instead of
            ' reading it at once.
            Ui.WaitFor(Function() File.Exists(noted))
            Assert.Equal("http://www.portal.example/Documents/Statistical%20Information/EOS_Guide.pdf", File.ReadAllText(noted).Trim())
        Finally
            ' PATH is restored in Finally so later tests never find this script.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub
End Class
