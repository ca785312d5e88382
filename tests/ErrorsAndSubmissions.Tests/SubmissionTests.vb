Imports System.Drawing
Imports ErrorsAndSubmissions

''' <summary>
''' Tests of the submission tab that build a deployed database under the module's path, load the
''' schedule, run validation and upload, then check modFTP's shared state.
''' </summary>
Public Class SubmissionTests

    ''' <summary>A deployed LURITS database, the only one under C:\ExportData\LuritsData\ (a literal folder name here).</summary>
    Private Shared Function Deploy(ByVal more As String) As String
        ' The whole folder is deleted first, so the new database is the only one there for the
        ' lookup to find.
        If Directory.Exists(modFTP._LuritsPath) Then Directory.Delete(modFTP._LuritsPath, True)
        ' The folder name is the numeric prefix plus today's date as yyyyMMdd, and the database
        ' inside carries the same prefix.
        Return Ui.MakeSchool(Path.Combine(modFTP._LuritsPath, "441234567_" & Now.ToString("yyyyMMdd"), "441234567.mdb"), more)
    End Function

    ''' <summary>Opens the submission tab, waits for the schedule and fills each attachment row with a file.</summary>
    Private Shared Function OpenTab() As frmMain
        ' the module's state as the program starts
        modFTP._FileChanged = CDate("1999/01/01")
        ' These single-element arrays reset the module's control arrays; after loading, tbs is
        ' read for its length, one box per attachment.
        modFTP.lbls = New Label(0) {}
        modFTP.tbs = New TextBox(0) {}
        modFTP.pbs = New PictureBox(0) {}
        Dim f = Ui.Main()
        f.Show()
        f.tcEO.SelectedTab = f.tpODS
        ' The schedule loads in the background worker, so waiting until the worker is idle and the
        ' info group is enabled means the attachment rows exist.
        Ui.WaitFor(Function() Not f.bwEO.IsBusy AndAlso f.gbSubInfo.Enabled)
        Dim dir As String = Ui.TempDir("attachments")
        ' Each attachment box gets a real file on disk, so submitting finds every attachment
        ' present.
        For i As Integer = 0 To modFTP.tbs.Length - 1
            modFTP.tbs(i).Text = Path.Combine(dir, i & ".pdf")
            File.WriteAllText(modFTP.tbs(i).Text, "attachment " & i)
        Next
        Using d As New Dialogs(Function(dialog, message) DialogResult.Cancel)
            Ui.Invoke(f, "pbs_Click", modFTP.pbs(0), EventArgs.Empty)
        End Using
        Return f
    End Function

    <Fact>
    Public Sub SubmitValidatesZipsAndUploadsTheLuritsDatabase()
        ' The extra rows give learner 3 subjects including maths, give class 2 the earliest
        ' attendance week, and give the educators every week class 1 has, so validation can pass.
        Deploy("INSERT INTO Learner_Subjects VALUES (3, '101', 'English Home Language'), (3, '301', 'Mathematics');" &
               "INSERT INTO Learner_Attendance SELECT 2, Min(WeekID) FROM Learner_Attendance;" &
               "INSERT INTO Educator_Attendance SELECT 1, WeekID FROM Learner_Attendance WHERE ClassID = 1 AND WeekID NOT IN (SELECT WeekID FROM Educator_Attendance)")
        ' The upload folder follows the month: January to June gives AnnualSurvey, and July onward
        ' gives SnapSurvey.
        Dim upload As String = Path.Combine(Ui.StandIns, "ftp", "Data" & Now.Year, If(Now.Month < 7, "AnnualSurvey", "SnapSurvey"), "441234567.zip")
        ' Removing an earlier upload means the final size check measures only this run's file.
        If File.Exists(upload) Then File.Delete(upload)
        ' the validation's marks may change only on the form's own thread
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Ui.Run(Sub()
                       Dim f = OpenTab()
                       Assert.Equal(CStr(Now.Year), f.cbYear.Text)
                       Assert.Equal(If(Now.Month < 7, "Annual Survey", "Snap Survey"), f.cbSubmission.Text)
                       Assert.Equal({"Principal Declaration", If(Now.Month < 7, "Staff Establishment", "Class Timetable")}, modFTP.lbls.Select(Function(l) l.Text).ToArray())
                       Assert.True(f.pbSubmit.Enabled)
                       ' Returning None while the validation form's OK is disabled keeps it open
                       ' until validation finishes; OK then lets the submission go on.
                       Using d As New Dialogs(Function(dialog, message) If(TypeOf dialog Is frmValidate AndAlso Not CType(dialog, frmValidate).pbOK.Enabled, DialogResult.None, DialogResult.OK))
                           Ui.Invoke(f, "pbSubmit_Click", f.pbSubmit, EventArgs.Empty)
                           ' The upload finishes asynchronously, so messages are pumped until the
                           ' result box has been answered.
                           Ui.WaitFor(Function() d.Seen.Count > 0)
                           Assert.StartsWith("Submission Successful", d.Seen.Single())
                       End Using
                       Assert.True(modFTP._UploadedDB)
                   End Sub)
        Finally
            ' Reset in Finally so later tests run without the cross-thread check.
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        ' _ZipSize must equal the bytes that reached the server folder, showing the whole zip was
        ' sent.
        Assert.Equal(New FileInfo(upload).Length, modFTP._ZipSize)
    End Sub

    <Fact>
    Public Sub ValidationFailsALearnerWithoutSubjectsAndMissingPromotions()
        ' Moving every promotion back a year makes this year's promotions look undone.
        Deploy("UPDATE Promotions SET YearPromoted = YearPromoted - 1")
        Ui.Run(Sub()
                   Dim f = OpenTab()
                   ' requirements that end today still apply
                   For Each req As DataRow In modFTP.dsFTP.Tables("dtSubReq").Rows
                       req("EDate") = Now.ToString("yyyy-MM-dd")
                   Next
                   Dim log As String = ""
                   Using d As New Dialogs(Function(dialog, message)
                                              ' The failed validation form's log is captured and
                                              ' the form aborted; while validation runs, None
                                              ' keeps it open, and every other box is OK'd.
                                              If TypeOf dialog Is frmValidate AndAlso dialog.Text = "Validation Failed" Then
                                                  log = CType(dialog, frmValidate).rtbInfo.Text
                                                  Return DialogResult.Abort
                                              End If
                                              Return If(TypeOf dialog Is frmValidate, DialogResult.None, DialogResult.OK)
                                          End Function)
                       Ui.Invoke(f, "pbSubmit_Click", f.pbSubmit, EventArgs.Empty)
                   End Using
                   ' Learner 3 has no subjects in the seeded data, so both subject checks fail,
                   ' while the multiple-maths check passes.
                   Assert.Contains("No Subjects: Failed!", log)
                   Assert.Contains("No Maths: Failed!", log)
                   Assert.Contains("Multi Maths: Successful!", log)
                   Assert.Contains("Learner Attendance: Failed!", log)
                   Assert.Contains("Staff Attendance: Successful!", log)
                   Assert.Contains("Learner Promotions: Failed - Not Done!", log)
                   ' The numbered advice line is part of the log text checked.
                   Assert.Contains(" 3. Process the Learner Promotions", log)
                   ' A failed validation must leave the database not uploaded.
                   Assert.False(modFTP._UploadedDB)
               End Sub)
    End Sub
    <Fact>
    Public Sub ScheduleSplitsSubmissionsFromRequirementsAndStopsForANewerVersion()
        Dim y As Integer = Now.Year
        Dim schedule As String = modFTP.subFileFolder & modFTP.subFile
        ' The CSV holds one past window and two attachment rows for a survey open from today to
        ' tomorrow. The first open row ends with a bare CR, so parsing must take it as a line
        ' break too.
        Dim rows As String = "SurveyNum,SurveyName,FolderName,DataYear,Date,DateTo,ATC,Attachment" & vbCrLf &
            String.Format("1,Past Survey,Past,{0},{0}-01-01,{0}-01-02,1,Form A", y) & vbCrLf &
            String.Format("2,Open Survey,Open,{0},{1:yyyy-MM-dd},{2:yyyy-MM-dd},1,Form B", y, Now.Date, Now.Date.AddDays(1)) & vbCr &
            String.Format("2,Open Survey,Open,{0},{1:yyyy-MM-dd},{2:yyyy-MM-dd},2,Form C", y, Now.Date, Now.Date.AddDays(1)) & vbCrLf & vbCrLf
        Directory.CreateDirectory(modFTP.subFileFolder)
        Ui.Run(Sub()
                   Using d As New Dialogs(Function(dialog, message) DialogResult.No)
                       ' After the rows come the version marker and a requirements table with its
                       ' own header, introduced by the bracket tag.
                       File.WriteAllText(schedule, rows & "-=3.1.0=-" & vbCrLf & "<!~PCode,Indep~!>" & vbCrLf & "NS,True" & vbCrLf & "LP,False")
                       Dim attachments As DataView = modFTP.prepareSubmissionInfo()
                       ' Only the open survey's attachments come back, in file order.
                       Assert.Equal({"Form B", "Form C"}, attachments.Cast(Of DataRowView).Select(Function(r) CStr(r("Attachment"))).ToArray())
                       Assert.Equal("Open", modFTP._SubFolder)
                       ' dtSubInfo keeps all three rows, past one included; the date filter
                       ' applies to the returned view.
                       Assert.Equal(3, modFTP.dsFTP.Tables("dtSubInfo").Rows.Count)
                       ' Row 1 of dtSubReq is LP, the second line under the requirements header.
                       Assert.Equal("LP", modFTP.dsFTP.Tables("dtSubReq").Rows(1)("PCode"))

                       ' no window holds today
                       modFTP.dsFTP.Tables("dtSubInfo").Rows.RemoveAt(2)
                       ' Rows are removed from the end so the earlier index stays valid, which
                       ' leaves only the past survey.
                       modFTP.dsFTP.Tables("dtSubInfo").Rows.RemoveAt(1)
                       ' With no survey open today, loadSubmissions returns False and reports
                       ' missing years.
                       Assert.False(modFTP.loadSubmissions())
                       Assert.True(d.Saw("Unable to get Submission Years!"))

                       ' older builds, in all three parts or with a higher build number only
                       For Each older In {"2.0.1", "2.1.5"}
                           File.WriteAllText(schedule, rows & "-=" & older & "=-" & vbCrLf & "<!~PCode,Indep~!>" & vbCrLf & "NS,True")
                           ' Both 2.0.1 and 2.1.5 are below 3.1.0, so no update prompt may appear.
                           Assert.NotNull(modFTP.prepareSubmissionInfo())
                       Next
                       Assert.False(d.Saw("Update Required"))

                       File.WriteAllText(schedule, rows & "-=9.0.0=-" & vbCrLf & "<!~PCode,Indep~!>" & vbCrLf & "NS,True")
                       ' A schedule needing 9.0.0 makes prepareSubmissionInfo return Nothing after
                       ' showing the update message.
                       Assert.Null(modFTP.prepareSubmissionInfo())
                       Assert.True(d.Saw("Update Required v9.0.0 or later"))
                       ' The dataset's tables are cleared, so no schedule from this file is left
                       ' loaded.
                       Assert.Equal(0, modFTP.dsFTP.Tables.Count)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AlternativeConnectionFetchesThroughTheAlgServer()
        Ui.Run(Sub()
                   Dim f = OpenTab()
                   ' The alternative-connection panel is visible once the tab has loaded.
                   Assert.True(f.pnlAlt.Visible)
                   ' The first click switches host and user to the alternative server and turns
                   ' the panel green once the worker finishes; the second click switches back to
                   ' the main host.
                   Ui.Invoke(f, "btnChkAlt_Click", f.btnChkAlt, EventArgs.Empty)
                   Ui.WaitFor(Function() Not f.bwEO.IsBusy)
                   Assert.Equal(Color.LightGreen, f.pnlAlt.BackColor)
                   Assert.Equal("ftp://127.0.0.1:2121", modFTP.host)
                   Assert.Equal(modFTP._FTPUserALG, modFTP.username)
                   Ui.Invoke(f, "btnChkAlt_Click", f.btnChkAlt, EventArgs.Empty)
                   Ui.WaitFor(Function() Not f.bwEO.IsBusy)
                   Assert.Equal("ftp://127.0.0.1", modFTP.host)
               End Sub)
    End Sub

    <Fact>
    Public Sub ValidationRunsAfreshOnTheSameForm()
        Deploy("")
        Ui.Run(Sub()
                   OpenTab()
                   ' getLatestLurits selects the deployed database before validation runs on it.
                   modFTP.getLatestLurits()
                   Dim v As New frmValidate
                   For run As Integer = 1 To 2
                       ' earlier marks where this run's output starts in the shared text box, so
                       ' each pass checks only its own log.
                       Dim log As String = "", earlier As Integer = v.rtbInfo.TextLength
                       Using d As New Dialogs(Function(dialog, message)
                                                  ' The form is aborted once this run's text reaches
                                                  ' the retry advice, which ends a failed validation.
                                                  If dialog Is v AndAlso v.rtbInfo.Text.Substring(earlier).Contains("Retry the Submission") Then log = v.rtbInfo.Text.Substring(earlier) : Return DialogResult.Abort
                                                  Return If(dialog Is v, DialogResult.None, DialogResult.OK)
                                              End Function)
                           ' The same form instance is shown twice, so the second pass shows
                           ' validation runs again rather than keeping the first result.
                           v.ShowDialog()
                       End Using
                       Assert.Contains("No Subjects: Failed!", log)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ScheduleDownloadRetriesAfterAnError()
        Dim schedule As String = modFTP.subFileFolder & modFTP.subFile
        Ui.Run(Sub()
                   ' Host and user are set directly, and the wrong password makes the first
                   ' download fail.
                   modFTP.host = Global.ErrorsAndSubmissions.My.MySettings.Default.FTPIP
                   modFTP.username = modFTP._FTPUser
                   Dim password As String = modFTP._FTPPass
                   modFTP._FTPPass = "wrong"
                   Dim asked As Integer = 0
                   ' the user puts the connection right and picks Retry
                   Using d As New Dialogs(Function(dialog, message)
                                              ' The password is restored before answering, so the
                                              ' retry can succeed; asked counts the prompts,
                                              ' giving Retry first and Cancel after.
                                              modFTP._FTPPass = password
                                              asked += 1
                                              Return If(asked = 1, DialogResult.Retry, DialogResult.Cancel)
                                          End Function)
                       ' GetFile runs with a new worker that reports progress and no event
                       ' arguments, and must return True once the retry succeeds.
                       Assert.True(New FTP().GetFile(New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}, Nothing))
                       Assert.True(d.Saw("Error Retrieving Submission Info!"))
                   End Using
               End Sub)
        ' The saved schedule file starts with the CSV header, showing the retried download was
        ' written to disk.
        Assert.StartsWith("SurveyNum,", File.ReadAllText(schedule))
    End Sub
End Class
