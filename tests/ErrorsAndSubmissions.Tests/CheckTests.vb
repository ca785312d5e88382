''' <summary>
''' Drives the check button on the main form against a newly built school database and asserts on
''' what the check reports. Each test runs inside Ui.Run on the shared UI thread and wraps the click
''' in a Dialogs scope. The Dialogs timer answers each modal form the handler opens, and SignAndRead
''' supplies the answer that ticks the signature confirmation and captures the report viewer's text.
''' Assertions on the captured report come after the Using block, once the click handler has
''' returned. The last test calls the private findSub directly with a hand-built table and the
''' program's own subject codes.
''' </summary>
Public Class CheckTests

    ''' <summary>Ticks the confirmation and OKs it; reads and closes the report viewer; OKs the rest.</summary>
    Private Shared Function SignAndRead(ByVal report As List(Of String)) As Func(Of Form, String, DialogResult)
        ' The Dialogs timer calls this lambda for each modal form it has not yet handled.
        ' Returning OK for every form means none stays open, and the report list grows only when
        ' the viewer appears.
        Return Function(f, message)
                   ' The checkbox is ticked before Dialogs assigns the OK result, so the sign form
                   ' has the confirmation set when it closes.
                   If TypeOf f Is ErrorsAndSubmissions.frmSign Then CType(f, ErrorsAndSubmissions.frmSign).chkConfirm.Checked = True
                   ' The viewer control's first child is read as the rendered report text, which
                   ' is the string every later assertion searches.
                   If TypeOf f Is ErrorsAndSubmissions.frmRepView Then report.Add(CType(f, ErrorsAndSubmissions.frmRepView).crv1.Controls(0).Text)
                   Return DialogResult.OK
               End Function
    End Function

    <Fact>
    Public Sub CheckShowsEachPlantedProblemAndTheSignature()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' pbCheck_Click reads the database path from tbDB. TempDir wipes the folder
                   ' first, so each run starts from the seeded data alone.
                   f.tbDB.Text = Ui.MakeSchool(Path.Combine(Ui.TempDir("check"), "school.mdb"))
                   Dim report As New List(Of String)
                   Using d As New Dialogs(SignAndRead(report))
                       Ui.Invoke(f, "pbCheck_Click", f.pbCheck, EventArgs.Empty)
                   End Using
                   ' A progress bar at its maximum shows the check ran through every step rather
                   ' than stopping at an early rejection.
                   Assert.Equal(f.PB.Maximum, f.PB.Value)
                   ' Assert.Single fails if the viewer opened zero or several times, and otherwise
                   ' yields the one report to search.
                   Dim text As String = Assert.Single(report)
                   ' Each entry is a pipe-joined row the seeded data is built to trigger, plus the
                   ' parameter and signature fields the report prints.
                   For Each problem In {"A002 | Ben | Dlamini | 10 | No Birth Date", "A003 | Cara | Nkosi | 9 | No Subjects", "22222222 | Eli | Venter | No Gender",
                                        "No EMIS Officer", "Mathematical Literacy | No SBA Marks", "10 | 999 | Woodwork | 1 | Wrong / Unknown Subject Code", "Parameter DigiSign: Hide", "txtSignature: " & Chr(254)}
                       Assert.Contains(problem, text)
                   Next
                   ' the missing attendance weeks: 9A's first Friday from 15 January, the educators' second
                   Dim first As Date = New Date(Now.Year, 1, 15)
                   While first.DayOfWeek <> DayOfWeek.Friday
                       first = first.AddDays(1)
                   End While
                   ' The attendance rows are asserted only when that Friday lies more than three
                   ' weeks back, so early in the year the test does not expect weeks that have not
                   ' yet passed.
                   If first.AddDays(21) < Now Then
                       Assert.Contains("[LearnerAttClass] 1 row(s)", text)
                       Assert.Contains("2 | 9A | Venter | " & first.ToString, text)
                       Assert.Contains("[EduStaffAttWeekly] 1 row(s)", text)
                       Assert.Contains(first.AddDays(7).ToString & " | Educators", text)
                   End If
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckRejectsAWrongFileAndADatabaseWithoutLearners()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Every dialog is cancelled, which abandons the browse dialog and also
                   ' dismisses each error message box.
                   Using d As New Dialogs(Function(dialog, message) DialogResult.Cancel)
                       ' Browse, cancelled, leaves the placeholder, which has no ".mdb"
                       Ui.Invoke(f, "SelectDatabaseToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                       Assert.Equal("Select SA-SAMS Database", f.tbDB.Text)
                       ' With the placeholder still in tbDB, the check must reject the path before
                       ' any database is opened.
                       Ui.Invoke(f, "pbCheck_Click", f.pbCheck, EventArgs.Empty)
                       Assert.True(d.Saw("Wrong File!: Please select a valid MDB file"))

                       ' The extra SQL empties Learner_Info after seeding, so the file is a valid
                       ' database that trips only the no-learners guard.
                       f.tbDB.Text = Ui.MakeSchool(Path.Combine(Ui.TempDir("nolearners"), "school.mdb"), "DELETE FROM Learner_Info")
                       Ui.Invoke(f, "pbCheck_Click", f.pbCheck, EventArgs.Empty)
                       Assert.True(d.Saw("No Learners!"))
                   End Using
                   ' After both rejections the button must be enabled again, so an early exit from
                   ' the handler does not leave it disabled.
                   Assert.True(f.pbCheck.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub SpecialSchoolSkipsTheSubjectCheck()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' SpecialSchool set to 1 should make the check skip its subject query, which
                   ' then shows in the report as SubjectsQ with zero rows.
                   f.tbDB.Text = Ui.MakeSchool(Path.Combine(Ui.TempDir("special"), "school.mdb"), "UPDATE General_Info SET SpecialSchool = 1")
                   Dim report As New List(Of String)
                   Using d As New Dialogs(SignAndRead(report))
                       Ui.Invoke(f, "pbCheck_Click", f.pbCheck, EventArgs.Empty)
                   End Using
                   Assert.Contains("[SubjectsQ] 0 row(s)", report(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub SubjectCodesAreCheckedAgainstTheGrade()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' Columns added by name alone are typed String, so every value below is stored
                   ' as text; that is why the Grade assertion compares with "9".
                   Dim taught As New DataTable
                   For Each col In {"GradeIDVerif", "Code", "Grade", "Subject", "Learners"}
                       taught.Columns.Add(col)
                   Next
                   ' Code 302 appears in grade 9 and grade 10, and only the grade 9 row is
                   ' expected back as wrong for its grade.
                   taught.Rows.Add(9L, "302", 9, "Mathematical Literacy", 4)
                   taught.Rows.Add(10L, "302", 10, "Mathematical Literacy", 5)
                   Dim codes As New DataTable
                   ' The codes table is filled from the program's subject-codes query, and getInfo
                   ' must report success before findSub can use it.
                   Assert.True(f.getInfo(ErrorsAndSubmissions.modSQL.spSubjectCodes(), codes, True))
                   ' findSub is private, so it is reached through reflection with the False flag
                   ' passed through unchanged.
                   Dim wrong As DataTable = Ui.Invoke(f, "findSub", taught, codes, False)
                   Dim row As DataRow = Assert.Single(wrong.Rows.Cast(Of DataRow))
                   Assert.Equal("9", row("Grade"))
               End Sub)
    End Sub
End Class
