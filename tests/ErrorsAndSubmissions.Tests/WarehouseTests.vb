Imports System.Net
Imports System.Text
Imports Microsoft.Win32
Imports ErrorsAndSubmissions

Public Class WarehouseTests

    ''' <summary>The warehouse, the import period in the registry and the portal's latest patch.</summary>
    Private Shared Sub PrepareWarehouse()
        Ui.MakeDb(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DESTATSData.db"), "stubs/warehouse.sql", "tests/data/warehouse.sql")
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\EMISWarehouse\ErrorsOmissions")
            key.SetValue("Year", "2026")
            key.SetValue("Month", "12")
        End Using
        File.WriteAllText(Path.Combine(Ui.StandIns, "portal", "EMISPortal", "SASAMS.txt"), "20.2.0" & vbCrLf)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:8080")
    End Sub

    Private Shared Sub RunWarehouseCheck(ByVal database As String)
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   modWarehouse.AtEMIS = True
                   f.tbDB.Text = database
                   Try
                       Ui.Invoke(f, "pbCheck_Warehouse")
                   Finally
                       modWarehouse.AtEMIS = False
                   End Try
                   Assert.True(f.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub WarehouseCheckWritesThePdfMailsItAndZipsTheDatabase()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse")
        Dim started As Date = Now
        RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb")))

        Dim pdf As String = Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(Path.Combine(dir, "OmissionReports", "Eden Primary 441234567.pdf")))
        Assert.StartsWith("%PDF-1.4", pdf)
        Assert.Contains("20.1.0 | True", pdf)
        Assert.Contains("| 20.2.0 | Y", pdf)
        Assert.Contains("No Birth Date", pdf)
        ' Anna stands at Other Primary, Ben twice here only, Cara at two other schools (two rows)
        Assert.Contains("[DuplicatesLearners] 4 row", pdf)
        Assert.Contains("0801015800081 | 01/15/2020 00:00:00 | 10 | 441234567 | Other Primary | 0517654321 | Anna", pdf)
        Assert.Contains("0802025800082 | 01/15/2020 00:00:00 | 10 | 441234567 |  |  |", pdf)
        Assert.Contains("| Other Primary | 0517654321 | Cara", pdf)
        Assert.Contains("| Third Primary | 0571112222 | Cara", pdf)
        Assert.True(File.Exists(Path.Combine(dir, "Eden Primary 441234567.zip")))
        Assert.False(File.Exists(Path.Combine(dir, "OmissionReports", "Errors.txt")))

        Dim mail As String = Directory.GetFiles(Path.Combine(Ui.StandIns, "mail")).Where(Function(m) File.GetLastWriteTime(m) >= started.AddSeconds(-1)).Select(Function(m) File.ReadAllText(m)).Single()
        Assert.Contains("Subject: SAMS Submission - 2026 December", mail)
        Assert.Contains("eden@school.co.za", mail)
        Assert.Contains("Eden Primary 441234567.pdf", mail)
    End Sub

    <Fact>
    Public Sub WarehouseCheckLogsWhyNoMailWentOut()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse-nomail")
        RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"), "UPDATE General_Info SET EMail = 'not an address'"))
        Assert.True(File.Exists(Path.Combine(dir, "OmissionReports", "Eden Primary 441234567.pdf")))
        Assert.Contains("No Valid E-Mail Found!", File.ReadAllText(Path.Combine(dir, "OmissionReports", "Errors.txt")))
    End Sub
End Class
