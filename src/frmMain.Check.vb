' Lets the user pick an Access database file, then checks it and shows the result as a Crystal
' report. pbCheck_Click builds one DataSet with a named table for each report section. It first
' confirms that learner rows exist, then fills each section through getInfo, checkAttendance and
' findSub. It binds those tables to the ErrorsAndOmissions report and its subreports, opens
' frmSign, sets the DigiSign parameter from _signed, and opens the viewer. The buttons are
' disabled by btnsEDis(False) at the start of each handler and enabled again by btnsEDis(True) at
' the end.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.IO.Compression
Imports System.Resources
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "buttons and stuf"

    '=====================================
    Private Sub pbBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBrowse.Click
        btnsEDis(False, sender)
        fOut = True
        tmr.Enabled = True
        ''make sure you reset ur stuf =)
        tbDB.BackColor = Color.White

        ' Setting an empty message clears any error icon left on the text box by an earlier failed
        ' check.
        EP1.SetError(tbDB, "")

        PB.Value = 0
        status("Ready...", 0, False)
        'file part is under here
        ofd1.FileName = "Select SA-SAMS Database"
        ofd1.InitialDirectory = Application.StartupPath
        ofd1.Title = "Select the SAMS Database"
        ofd1.DefaultExt = "mdb"
        ofd1.Filter = "Database Files (*.mdb)|*.mdb|All Files(*.*)|*.*"
        ' The dialog result is not checked. On Cancel, FileName keeps its preset text or the
        ' previous pick, and that value is copied to tbDB. The preset text holds no ".mdb", so a
        ' later check rejects it.
        ofd1.ShowDialog()
        tbDB.Text = ofd1.FileName

        fOut = False
        tmr.Enabled = True
        btnsEDis(True, sender)
    End Sub

#End Region

    Private Sub SelectDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectDatabaseToolStripMenuItem.Click
        ' The menu item reuses the button handler and passes the button as sender, so btnsEDis
        ' receives the same control either way.
        pbBrowse_Click(pbBrowse, e)
    End Sub
    ''' <summary>
    ''' End stops the whole process at once, without going through the normal form closing.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub


    Private Sub pbCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCheck.Click
        btnsEDis(False, sender)

        EP1.SetError(tbDB, "")
        PB.Maximum = 160 'my number
        PB.Value = 0
        ' This is a case-sensitive substring test, not an extension check. "C:\school.mdb" and
        ' "school.mdb.bak" pass, while "SCHOOL.MDB" fails and goes to the "Wrong File!" branch.
        If tbDB.Text.Contains(".mdb") Then
            ''===Tables
            tbDB.BackColor = Color.LightGreen
            Dim DS As New DataSet
            If DS IsNot Nothing Then DS.Tables.Clear()
            DS.Tables.Add("MainQ")
            DS.Tables.Add("LearnersQ")
            DS.Tables.Add("LearnersQCur")
            DS.Tables.Add("EducatorsQ")
            DS.Tables.Add("SchoolQ")

            ' LearnerAttClass and EduStaffAttWeekly get their columns here because checkAttendance
            ' fills them later by column name.
            DS.Tables.Add("LearnerAttClass")
            DS.Tables("LearnerAttClass").Columns.Add("ClassId")
            DS.Tables("LearnerAttClass").Columns.Add("Class")
            DS.Tables("LearnerAttClass").Columns.Add("Educator")
            DS.Tables("LearnerAttClass").Columns.Add("WeekID")
            DS.Tables.Add("EduStaffAttWeekly")
            DS.Tables("EduStaffAttWeekly").Columns.Add("WeekID")
            DS.Tables("EduStaffAttWeekly").Columns.Add("Category")

            DS.Tables.Add("SBAQ")

            '========
            'sometimes these tables will fail and no exception be thrown so..save probs 1thng ahead of time.
            addEmptyDuplicates(DS, False)
            ' Called once with each flag to create both fixed-schema tables. A second call with
            ' the same flag would throw, because DataTableCollection.Add rejects a duplicate table
            ' name.
            addEmptyDuplicates(DS, True)
            '====================================================================================================
            status("Checking Database...", 0, True) ''=================Connection String.

            If testConnection(tbDB.Text) Then
                If getInfo("Select Learner_Info.ID from Learner_Info", DS.Tables("LearnersQ"), False, Nothing, False) Then 'learners count

                    DS.Tables("LearnersQ").Clear()
                    Dim SubjectsDT As DataTable = New DataTable()
                    Dim SubjectCodesDT As DataTable = New DataTable()

                    status("Retreiving School Information...", 5, True) '=====================SchoolMainQ
                    If getInfo(spMainQ(), DS.Tables("MainQ"), False, Nothing, False) Then
                        ''get the var bt4stuf
                        'so we have to get the info and such..otherwise report wont work properly.
                        IndepSchool = CBool(DS.Tables("MainQ").Rows(0).Item("IndependentSchool"))
                        SpecSchool = CBool(DS.Tables("MainQ").Rows(0).Item("SpecialSchool"))
                        status("Checking Learners General...", 8, True) '=========================LearnersQ

                        getInfo(spLearnersQ(SpecSchool), DS.Tables("LearnersQ"), False, Nothing, False)
                        '-----------------------------learners curriculum
                        status("Checking Learners Curriculum...", 14, True) '=====================LearnersQCur
                        getInfo(spLearnersQCur(SpecSchool), DS.Tables("LearnersQCur"), False, Nothing, False)

                        status("Checking Educators...", 10, True) '==========================EducatorsQ
                        getInfo(spEducatorsQ(), DS.Tables("EducatorsQ"), False, Nothing, False)

                        '============================================

                        status("Checking School Information...", 7, True) '=====================SchoolMainQ
                        ' The school query is built from three things: whether General_Info has an
                        ' EmisOfficer column, the result of getLangSubs, and the special-school
                        ' flag.
                        getInfo(spSchoolQ(checkColumns("General_Info", "EmisOfficer"), getLangSubs(), SpecSchool), DS.Tables("SchoolQ"), False, Nothing, False)

                        status("Checking Attendance - Learners...", 7, True) '=====================SchoolMainQ
                        checkAttendance(DS.Tables("EduStaffAttWeekly"), DS.Tables("LearnerAttClass"), True, False) 'last false (for learners)
                        '------------special school changes for subjects--------------------
                        status("Checking SBA Marks...", 4, True) ' '==========================SBAQ
                        ' Only the year of endDate is passed on.
                        getInfo(spSBAQ(False), DS.Tables("SBAQ"), False, CStr(Year(endDate)), False)

                        '============================================
                        ''dont show subjects for indie and special
                        status("Checking Subjects...", 11, True) '=====================subjects
                        ' Subjects are checked only when the school is neither special nor
                        ' independent. For example, SpecSchool = False with IndepSchool = True
                        ' takes the Else branch.
                        If SpecSchool = False And IndepSchool = False Then
                            getInfo(spSubjectsQ1(), SubjectsDT, False, Nothing, False)
                            getInfo(spSubjectCodes(), SubjectCodesDT, True, Nothing, False)

                            ' The table returned by findSub is added to DS under whatever name
                            ' findSub gave it.
                            DS.Tables.Add(findSub(SubjectsDT, SubjectCodesDT, True))

                        Else
                            'add the col tables for that subject query..
                            DS.Tables.Add("SubjectsQ")
                            DS.Tables("SubjectsQ").Columns.Add("Grade")
                            DS.Tables("SubjectsQ").Columns.Add("SubjectCode")
                            DS.Tables("SubjectsQ").Columns.Add("Subject")
                            DS.Tables("SubjectsQ").Columns.Add("Learners")
                            DS.Tables("SubjectsQ").Columns.Add("Problem")

                            ' Advances the progress bar by subGress even though the subject
                            ' queries are skipped here.
                            PB.Value += subGress
                        End If
                        ''End Script====================================================================================================
                        '===================================report Stuf======================================
                        'datsets..
                        'subreports

                        Dim repo As New ErrorsAndOmissions
                        '================DATASETS================================'

                        'then put the subreports..
                        repo.Subreports.Item("Sub1LearnersCur.rpt").DataSourceConnections.Clear()
                        ' Each subreport is looked up by its name inside ErrorsAndOmissions. A
                        ' name that does not match a subreport in the report fails at this point.
                        repo.Subreports.Item("Sub1LearnersCur.rpt").SetDataSource(DS.Tables("LearnersQCur"))

                        repo.Subreports.Item("Sub6SBA.rpt").DataSourceConnections.Clear()
                        repo.Subreports.Item("Sub6SBA.rpt").SetDataSource(DS.Tables("SBAQ"))

                        repo.Subreports.Item("Sub7Duplicates.rpt").DataSourceConnections.Clear()
                        repo.Subreports.Item("Sub7Duplicates.rpt").SetDataSource(DS.Tables("DuplicatesLearners"))

                        repo.Subreports.Item("Sub0_PatchV.rpt").DataSourceConnections.Clear()
                        repo.Subreports.Item("Sub0_PatchV.rpt").SetDataSource(DS.Tables("SAMSPatchVer"))

                        repo.Subreports.Item("Sub8AttendancePC.rpt").DataSourceConnections.Clear()
                        repo.Subreports.Item("Sub8AttendancePC.rpt").SetDataSource(DS.Tables("LearnerAttClass"))

                        repo.Subreports.Item("Sub9AttendanceES.rpt").SetDataSource(DS.Tables("EduStaffAttWeekly"))


                        '=================Everything set and report is pretty==========================
                        repo.SetDataSource(DS)
                        ' Builds the version label from the major, minor and build numbers. For
                        ' version 2.1.5 the comment becomes "v2.1.5".
                        repo.SummaryInfo.ReportComments = "v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

                        ' The viewer receives the report object itself. The parameter and text
                        ' changes made after frmSign closes therefore still reach what frmRepView
                        ' shows.
                        frmRepView.crv1.ReportSource = repo

                        status("Done!", 5, False)
                        ' _signed is read only after this modal dialog closes.
                        frmSign.ShowDialog()

                        '===================================================================================================================
                        'digi sign stuf
                        '===================================================================================================================
                        ' display the signature Values..
                        Dim DSign As New ParameterDiscreteValue()

                        ' When signed, DigiSign is set to "Hide", and the three text objects get
                        ' the machine and user name, the current time, and the character with code
                        ' 254. Otherwise DigiSign gets an empty string, so the parameter receives
                        ' a value in both cases.
                        If _signed = True Then
                            DSign.Value = "Hide"
                            repo.ParameterFields("DigiSign").CurrentValues.Add(DSign)

                            CType(repo.ReportDefinition.ReportObjects("txtSignUser"), TextObject).Text = Environment.MachineName & "\" & Environment.UserName

                            CType(repo.ReportDefinition.ReportObjects("txtSignDate"), TextObject).Text = CStr(Now())

                            CType(repo.ReportDefinition.ReportObjects("txtSignature"), TextObject).Text = Chr(254)
                        Else
                            DSign.Value = ""
                            repo.ParameterFields("DigiSign").CurrentValues.Add(DSign)
                        End If
                        frmRepView.ShowDialog()
                    End If
                Else
                    tbDB.BackColor = Color.DarkSalmon
                    EP1.SetError(tbDB, "No Learners")
                    status("No Learners in Database...", 0, False)
                    MessageBox.Show("Please make sure that the correct database was selected.", "No Learners!", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If
            End If
        Else

            MessageBox.Show("Please select a valid MDB file", "Wrong File!", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            tbDB.BackColor = Color.DarkSalmon
            EP1.SetError(tbDB, "Not Database")
            status("Not a Valid Access Database...", 0, False)
        End If
        ' Runs on every branch, including the rejected-file and no-learner ones, so the buttons
        ' are enabled again after each check.
        btnsEDis(True, sender)
    End Sub

    ''' <summary>
    ''' With PatVer False it creates the DuplicatesLearners table; with True it creates
    ''' SAMSPatchVer. Columns added without a type are String columns, and their names must match
    ''' what the Sub7Duplicates and Sub0_PatchV subreports bind to.
    ''' </summary>
    Private Sub addEmptyDuplicates(ByRef DS As DataSet, Optional ByVal PatVer As Boolean = False)
        If Not PatVer Then
            DS.Tables.Add("DuplicatesLearners")
            DS.Tables("DuplicatesLearners").Columns.Add("AccessionNo")
            DS.Tables("DuplicatesLearners").Columns.Add("FName")
            DS.Tables("DuplicatesLearners").Columns.Add("SName")
            DS.Tables("DuplicatesLearners").Columns.Add("IDNo")
            DS.Tables("DuplicatesLearners").Columns.Add("Grade")
            DS.Tables("DuplicatesLearners").Columns.Add("EmisCode")
            DS.Tables("DuplicatesLearners").Columns.Add("OSchoolName")
            DS.Tables("DuplicatesLearners").Columns.Add("OTel")
            DS.Tables("DuplicatesLearners").Columns.Add("OFName")
            DS.Tables("DuplicatesLearners").Columns.Add("OSName")
            DS.Tables("DuplicatesLearners").Columns.Add("OIDNo")
            DS.Tables("DuplicatesLearners").Columns.Add("OImportYear")
            DS.Tables("DuplicatesLearners").Columns.Add("OImportMonth")
            DS.Tables("DuplicatesLearners").Columns.Add("OImportDate")
        Else
            DS.Tables.Add("SAMSPatchVer")
            DS.Tables("SAMSPatchVer").Columns.Add("Patch_Ver")
            DS.Tables("SAMSPatchVer").Columns.Add("Patch_Buccessful")
            DS.Tables("SAMSPatchVer").Columns.Add("Patch_DateTimeEnd")
            DS.Tables("SAMSPatchVer").Columns.Add("Patch_ExeVer")

            DS.Tables("SAMSPatchVer").Columns.Add("LatestPatch")
            DS.Tables("SAMSPatchVer").Columns.Add("UpLink")
        End If
    End Sub


End Class
