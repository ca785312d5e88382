Imports Microsoft.Win32

Public Class StartTests

    <Fact>
    Public Sub StartShowsTitleWithVersionAndTheRegisteredDatabase()
        Ui.Run(Sub()
                   ' The start-up code reads the database path from this per-user registry key, so
                   ' the key is written before the form is shown.
                   Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\MivatiaEmis\Startup")
                       key.SetValue("Database", "/data/school.mdb")
                   End Using
                   Dim f = Ui.Main()
                   f.Show()
                   Assert.Equal("SA-SAMS Data Errors, Omissions & Submissions - v3.1.0", f.Text)
                   Assert.Equal("/data/school.mdb", f.tbDB.Text)
                   ' After Show, the form's frm field must point back at the main form itself.
                   Assert.Same(f, f.frm)
               End Sub)
    End Sub
End Class
