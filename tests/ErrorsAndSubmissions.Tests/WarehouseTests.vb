Imports System.Net
Imports System.Text
Imports Microsoft.Win32
Imports ErrorsAndSubmissions

''' <summary>
''' Tests that run the warehouse check through the main form against freshly built databases, then
''' inspect the PDF report, the zip, the Errors.txt log and the mail files that appear in the mail
''' folder during the run. Each test calls PrepareWarehouse first, which builds both databases,
''' writes the import period to the current user's registry, writes the portal's version file, sets
''' the default web proxy and loads the SMTP password into the program's settings. RunWarehouseCheck
''' then drives the check and returns only the mails that are new since it started. The one test
''' that changes SMTPServer puts it back in a Finally block, so later tests see the usual server.
''' </summary>
Public Class WarehouseTests

    ''' <summary>The warehouse, SEWData, the import period in the registry and the portal's latest patch.</summary>
    Private Shared Sub PrepareWarehouse(Optional ByVal more As String = "")
        ' The extra SQL goes to the warehouse database only; the failed-lookup test passes a DROP
        ' VIEW here to break the duplicates query.
        Ui.MakeDb(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DESTATSData.db"), "stubs/warehouse.sql", "tests/data/warehouse.sql", more)
        Ui.MakeDb(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SEWData.db"), "stubs/sew.sql", "tests/data/sew.sql")
        ' CreateSubKey opens the key if it already exists, so each run overwrites Year and Month;
        ' 2026 and 12 produce the "2026 December" subject asserted later.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\EMISWarehouse\ErrorsOmissions")
            key.SetValue("Year", "2026")
            key.SetValue("Month", "12")
        End Using
        ' The check reads this version, which the PDF then shows as "| 20.2.0 | Y".
        File.WriteAllText(Path.Combine(Ui.StandIns, "portal", "EMISPortal", "SASAMS.txt"), "20.2.0" & vbCrLf)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:8080")
        ' the test host's settings come from its own program's config; the mail account's password is in App.config alone
        Dim settings = CType(Global.System.Configuration.ConfigurationManager.GetSection("applicationSettings/ErrorsAndSubmissions.My.MySettings"), Global.System.Configuration.ClientSettingsSection)
        Global.ErrorsAndSubmissions.My.MySettings.Default("SMTPPassword") = settings.Settings.Get("SMTPPassword").Value.ValueXml.InnerText
    End Sub

    ''' <summary>Runs the warehouse check on database; returns the mails that the stand-in received meanwhile.</summary>
    Private Shared Function RunWarehouseCheck(ByVal database As String) As String()
        ' Taking a snapshot first lets Except below drop mails left by earlier tests.
        Dim before() As String = Directory.GetFiles(Path.Combine(Ui.StandIns, "mail"))
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' The Finally block resets AtEMIS even if the check throws, so the flag cannot
                   ' leak into later tests.
                   modWarehouse.AtEMIS = True
                   f.tbDB.Text = database
                   Try
                       Ui.Invoke(f, "pbCheck_Warehouse")
                   Finally
                       modWarehouse.AtEMIS = False
                   End Try
                   ' The check is expected to close the form once it has finished.
                   Assert.True(f.IsDisposed)
               End Sub)
        ' Except compares file paths, so a run that sends nothing returns an empty array.
        Return Directory.GetFiles(Path.Combine(Ui.StandIns, "mail")).Except(before).Select(Function(m) File.ReadAllText(m)).ToArray()
    End Function

    <Fact>
    Public Sub WarehouseCheckWritesThePdfMailsItAndZipsTheDatabase()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse")
        ' Single fails the test unless exactly one new mail arrived.
        Dim mail As String = RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"))).Single()

        ' Code page 1252 turns each byte into one character, so the PDF's text can be searched as
        ' a string.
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
        ' The zip is written next to the .mdb, not in OmissionReports.
        Assert.True(File.Exists(Path.Combine(dir, "Eden Primary 441234567.zip")))
        ' A fully successful run leaves no error log.
        Assert.False(File.Exists(Path.Combine(dir, "OmissionReports", "Errors.txt")))

        Assert.Contains("Subject: SAMS Submission - 2026 December", mail)
        Assert.Contains("To: ""Eden Primary"" <eden@school.co.za>", mail)
        Assert.Contains("Cc: trainer@district.co.za, cm@district.co.za", mail)
        Assert.Contains("Eden Primary 441234567.pdf", mail)
    End Sub

    <Fact>
    Public Sub WarehouseCheckMailsTheTrainerAndCircuitManagerWhenTheSchoolHasNoValidMail()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse-trainer")
        ' An invalid school address makes the mail go to the trainer and circuit manager, and the
        ' log records this.
        Dim mail As String = RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"), "UPDATE General_Info SET EMail = 'not an address'")).Single()
        Assert.Contains("To: trainer@district.co.za, cm@district.co.za", mail)
        Assert.Contains("E-Mailed to Trainer only!", File.ReadAllText(Path.Combine(dir, "OmissionReports", "Errors.txt")))
    End Sub

    <Fact>
    Public Sub WarehouseCheckLogsWhyNoMailWentOut()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse-nomail")
        ' a school with neither a valid mail nor a trainer or circuit manager
        RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"), "UPDATE General_Info SET EMail = 'not an address', EmisCode = '440000000'"))
        Assert.True(File.Exists(Path.Combine(dir, "OmissionReports", "Eden Primary 441234567.pdf")))
        Assert.Contains("No Valid E-Mail Found!", File.ReadAllText(Path.Combine(dir, "OmissionReports", "Errors.txt")))
    End Sub

    <Fact>
    Public Sub WarehouseCheckSendsNoMailToAServerWhoseCertificateNamesAnotherHost()
        PrepareWarehouse()
        Dim dir As String = Ui.TempDir("warehouse-host")
        ' the stand-in's certificate is issued for 127.0.0.1 only
        Global.ErrorsAndSubmissions.My.MySettings.Default("SMTPServer") = "localhost"
        Try
            ' The name mismatch stops the send, so no mail file appears.
            Assert.Empty(RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"))))
        Finally
            Global.ErrorsAndSubmissions.My.MySettings.Default("SMTPServer") = "127.0.0.1"
        End Try
        ' The log must not claim a send took place.
        Assert.DoesNotContain("Mail SENT", File.ReadAllText(Path.Combine(dir, "OmissionReports", "Errors.txt")))
    End Sub

    <Fact>
    Public Sub WarehouseCheckLogsAFailedDuplicatesLookup()
        PrepareWarehouse("DROP VIEW vw_DuplicateLearners")
        Dim dir As String = Ui.TempDir("warehouse-noview")
        ' A failed duplicates lookup is logged, but the mail still goes out once.
        Assert.Single(RunWarehouseCheck(Ui.MakeSchool(Path.Combine(dir, "Eden Primary 441234567.mdb"))))
        Assert.Contains("getDuplicates - ", File.ReadAllText(Path.Combine(dir, "OmissionReports", "Errors.txt")))
    End Sub
End Class
