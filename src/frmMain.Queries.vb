Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Configuration

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds attendance weeks with no recorded attendance. getWeekDates first fills dtal with one
    ''' row per class per Friday and dta with one row per Friday for Educators and StaffMembers.
    ''' Rows whose key is found in the recorded attendance are then removed, so whatever is left is
    ''' what gets reported. With validateAtt the database is _LuritsDataLatest and the result also
    ''' goes into the AttLearnerGood, AttEdGood and AttStaffGood flags. With atSchool False, errors
    ''' are added to eMess instead of being shown.
    ''' </summary>
    Public Sub checkAttendance(ByRef dta As DataTable, ByRef dtal As DataTable, ByVal atSchool As Boolean, Optional ByVal validateAtt As Boolean = False)
        Dim cmdAtt As New OleDbCommand
        Dim dtAttSub As DataTable
        Dim sDateL, sDateES, endDateLearners, endDateES As String
        Dim ar2(), ar1(1) As Object
        Dim dr2, dr As DataRow
        Dim i, j As Integer

        If validateAtt = False Then
            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & (tbDB.Text) & ";Jet OLEDB:Database Password=" & vPwd & ";"
        Else
            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & _LuritsDataLatest & ";Jet OLEDB:Database Password=" & vPwd & ";"

            ' Columns are added only when the caller's tables have none, so getWeekDates and the
            ' removal loops below find ClassID, WeekID and Category.
            If dtal.Columns.Count = 0 Then
                dtal.Columns.Add("ClassId")
                dtal.Columns.Add("Class")
                dtal.Columns.Add("Educator")
                dtal.Columns.Add("WeekID")
            End If

            If dta.Columns.Count = 0 Then
                dta.Columns.Add("WeekID")
                dta.Columns.Add("Category")
            End If
        End If

        cmdAtt.CommandType = CommandType.Text
        cmdAtt.Connection = conn

        ' The range starts on 1 January of the current year and ends 14 days before endDate.
        ' getWeekDates can pull both dates in to the term dates, and the narrowed values come back
        ' through ByRef into these strings.
        sDateES = CDate(Year(Now) & "/01/01")
        endDateES = endDate.AddDays(-14)

        sDateL = CDate(Year(Now) & "/01/01")
        endDateLearners = endDate.AddDays(-14)

        dtAttSub = New DataTable

        Try
            ' Learners come first: every class gets a row for each Friday inside the terms from
            ' spTerms.
            getWeekDates(cmdAtt, spTerms(), sDateL, endDateLearners, dtal, atSchool, "L")

            If dtal.Rows.Count > 0 Then
                ' getWeekDates leaves conn open, and it is closed here before getInfo runs the
                ' recorded-attendance query.
                If conn.State = ConnectionState.Open Then conn.Close()

                getInfo(spAttLpc(sDateL, endDateLearners), dtAttSub, False, Nothing, validateAtt)

                Dim PM(1) As DataColumn

                PM(0) = dtAttSub.Columns("ClassID")
                PM(1) = dtAttSub.Columns("WeekID")
                ' The key ClassID plus WeekID lets Rows.Find match each expected week with one
                ' lookup.
                dtAttSub.PrimaryKey = PM

                ReDim ar1(1)
                j = dtal.Rows.Count - 1

                ' The For bound is read only once, so j is kept by hand. After RemoveAt the next
                ' row slides into index i, so i is stepped back to check that row, and the i <= j
                ' guard skips the passes left over at the end. Example: with 3 rows and row 1
                ' removed, i checks 0, then 1, then 1 again, and the pass with i at 2 is skipped.
                For i = 0 To j
                    If i <= j Then

                        ar1(0) = dtal.Rows(i)("ClassID")
                        ar1(1) = dtal.Rows(i)("WeekID")

                        dr2 = dtAttSub.Rows.Find(ar1)
                        If dr2 IsNot Nothing Then
                            dtal.Rows.RemoveAt(i)
                            i -= 1
                            j -= 1
                        End If
                    End If
                Next

            End If

            'PV520
            If validateAtt Then
                ' True only when every expected learner week has recorded attendance.
                AttLearnerGood = (dtal.Rows.Count = 0)
            End If

            ' Adds 9 to the progress bar; this step is skipped during validation.
            If atSchool And validateAtt = False Then status("Checking Attendance - Staff and Educator...", 9, True)

            ' Educators and staff are appended to the same dta and told apart by Category. Both
            ' calls share sDateES and endDateES, so the second call starts from the range the
            ' first one narrowed.
            getWeekDates(cmdAtt, spTermsES("Educator_CalendarTerms"), sDateES, endDateES, dta, atSchool, "Educators")

            getWeekDates(cmdAtt, spTermsES("Staff_CalendarTerms"), sDateES, endDateES, dta, atSchool, "StaffMembers")

            If dta.Rows.Count > 0 Then
                If conn.State <> ConnectionState.Closed Then conn.Close()
                ' The learner key and columns are dropped so the staff query fills dtAttSub
                ' afresh.
                dtAttSub.Constraints.Clear()
                dtAttSub.Columns.Clear()

                getInfo(spAttSE(sDateES, endDateES), dtAttSub, False, Nothing, validateAtt)

                Dim skey(1) As DataColumn
                skey(0) = dtAttSub.Columns("Category")
                skey(1) = dtAttSub.Columns("WeekID")
                ' Keyed on Category plus WeekID to match the rows getWeekDates put into dta.
                dtAttSub.PrimaryKey = skey

                ReDim ar2(1)
                j = dta.Rows.Count - 1
                For i = 0 To j
                    If i <= j Then
                        ar2(0) = dta.Rows(i)("Category")
                        ar2(1) = dta.Rows(i)("WeekID")
                        dr = dtAttSub.Rows.Find(ar2)

                        If dr IsNot Nothing Then
                            dta.Rows.RemoveAt(i)
                            i -= 1
                            j -= 1
                        End If
                    End If
                Next
            End If

            'PV 520 
            If validateAtt Then
                ' Both flags start True, and a remaining row of a category turns its flag False.
                ' The loop ends early, still passing through Finally, when a row leaves both flags
                ' True.
                AttStaffGood = True
                AttEdGood = True

                For Each dr In dta.Rows
                    If dr("Category") = "Educators" And AttEdGood Then
                        AttEdGood = False
                    ElseIf dr("Category") = "StaffMembers" And AttStaffGood Then
                        AttStaffGood = False
                    End If

                    If AttStaffGood And AttEdGood Then Exit Sub
                Next
            End If

        Catch ex As Exception
            ' Clears the learner rows, so on this path the learner attendance table comes back
            ' empty. Any error from Clear is ignored and the message still shows.
            If atSchool Then
                Try
                    dtal.Rows.Clear()
                Catch

                End Try
                MessageBox.Show("Error Number: " & Err.Number.ToString & " checkAttendance()" & vbCrLf & "Description: " & Err.Description, "The Err Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Away from the school, the error is only collected in eMess for the caller.
                eMess &= "checkAttendance - " & ex.Message & vbNewLine
            End If
        Finally
            ' Also runs after the Exit Sub above.
            If conn.State <> ConnectionState.Closed Then conn.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Adds expected attendance rows to dtAtt. tSP gives term rows with StartDate and EndDate, and
    ''' ELS picks the kind. For L it loads the class list and adds one row per class per Friday.
    ''' Otherwise it reads the scalar from spAttESMinJoined and adds one row with Category ELS per
    ''' Friday after that date. theStart and theEnd are ByRef and are moved to the term range, which
    ''' the caller then uses for its own query.
    ''' </summary>
    Private Sub getWeekDates(ByRef tcom As OleDbCommand, ByVal tSP As String, ByRef theStart As Date, ByRef theEnd As Date, ByRef dtAtt As DataTable, ByVal doEndDate As Boolean, ByVal ELS As String)
        Dim da As OleDbDataAdapter
        Dim dt As DataTable
        Dim db As Date = theStart
        Dim de As Date = theEnd
        Dim dbE As Object
        Dim dtLearner As DataTable

        da = New OleDbDataAdapter
        dt = New DataTable
        dbE = DBNull.Value
        dtLearner = New DataTable

        tcom.CommandText = tSP
        da.SelectCommand = tcom

        ' conn is opened here and left open, and the callers close it.
        If conn.State = ConnectionState.Closed Then conn.Open()

        da.Fill(dt)

        If ELS = "L" Then
            dtLearner.Columns.Add("ClassID")
            dtLearner.Columns.Add("Class")
            dtLearner.Columns.Add("Educator")

            tcom.CommandText = spAttEducatorsClasses()

            If conn.State = ConnectionState.Closed Then conn.Open()
            da.Fill(dtLearner)
        ElseIf ELS = "Educators" Then
            tcom.CommandText = spAttESMinJoined("Educators")
            ' A DBNull result means there is no date, and then no rows are added for that
            ' category.
            dbE = tcom.ExecuteScalar
        Else
            tcom.CommandText = spAttESMinJoined("StaffMembers")
            dbE = tcom.ExecuteScalar
        End If

        ' Goes on only when there are terms and something to report: classes for learners, or a
        ' date for educators or staff.
        If dt.Rows.Count > 0 And (dtLearner.Rows.Count > 0 Or IsDBNull(dbE) = False) Then

            ' Row 0 is taken as the first term and the last row as the last term. So theStart
            ' becomes the first term's StartDate and, with doEndDate, theEnd is capped at the last
            ' term's EndDate.
            theStart = dt.Rows(0)("StartDate")
            db = theStart

            If doEndDate = True Then
                If theEnd > dt.Rows(dt.Rows.Count - 1)("EndDate") Then
                    theEnd = dt.Rows(dt.Rows.Count - 1)("EndDate")
                End If
            End If

            ' db is never reset between terms; it is only pushed forward to a term's start. This
            ' skips the days between terms, and no Friday is added twice.
            For Each drw As DataRow In dt.Rows
                If db < drw("StartDate") Then
                    db = drw("StartDate")
                End If

                ' de is the earlier of the term's end and theEnd.
                If drw("EndDate") < theEnd Then
                    de = drw("EndDate")
                Else
                    de = theEnd
                End If

                ' Walks day by day to the first Friday, then jumps 3 days to Monday. Example:
                ' starting on a Wednesday, db goes to Thursday, then Friday (rows added), then
                ' Monday, then Tuesday, and so on.
                While db <= de
                    If db.DayOfWeek = DayOfWeek.Friday Then

                        If ELS = "L" Then

                            For Each dr As DataRow In dtLearner.Rows
                                dtAtt.Rows.Add(dr("ClassId"), dr("Class"), dr("Educator"), db)
                            Next
                        Else
                            ' dbE is not DBNull here, since the check above requires a date when
                            ' there are no classes. A week is expected only after that date.
                            If CDate(dbE) < db Then dtAtt.Rows.Add(db, ELS)
                        End If

                        db = db.AddDays(3)
                    Else
                        db = db.AddDays(1)
                    End If
                End While

            Next
        End If

    End Sub
    ''' <summary>
    ''' Tells whether column sCol exists in table sTbl of the chosen database by running a one-row
    ''' select. Any error, including a missing table or column, gives False.
    ''' </summary>
    Public Function checkColumns(ByVal sTbl As String, ByVal sCol As String) As Boolean
        Dim cmd As OleDbCommand

        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & (tbDB.Text) & ";Jet OLEDB:Database Password=" & vPwd & ";"
        cmd = New OleDb.OleDbCommand

        Try
            cmd.CommandType = CommandType.Text
            cmd.Connection = conn
            If conn.State = ConnectionState.Closed Then conn.Open()
            ' A ] in either name would end the bracketed identifier early, so such names get
            ' False. Return still passes through Finally, which closes conn.
            If InStr(sCol, "]") > 0 OrElse InStr(sTbl, "]") > 0 Then Return False
            cmd.CommandText = "SELECT TOP 1 [" & sCol & "] FROM [" & sTbl & "]"
            cmd.ExecuteScalar()

            checkColumns = True

        Catch ex As Exception
            checkColumns = False
        Finally
            If conn.State <> ConnectionState.Closed Then conn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Returns the NewCode values of the sp369Home rows as a quoted, comma-separated list; for
    ''' example, codes A and B give 'A','B'. An empty string comes back when the query fails or has
    ''' no rows.
    ''' </summary>
    Private Function getLangSubs() As String
        Dim langSub As New DataTable
        Dim sLS As String = ""

        If getInfo(sp369Home(), langSub, True, Nothing, False) Then
            For Each dr As DataRow In langSub.Rows
                If sLS.Length > 0 Then
                    sLS += ","
                End If

                sLS += "'" & dr("NewCode") & "'"
            Next
        End If
        getLangSubs = sLS
    End Function
    ''' <summary>
    ''' Lists subjects with unknown codes. Each s1 row is looked up by GradeIDVerif and Code in s2,
    ''' which is keyed on GradeID and Code. Rows with no match go into a new SubjectsQ table with
    ''' the text Wrong / Unknown Subject Code, using the same columns as the empty SubjectsQ built
    ''' in pbCheck_Click.
    ''' </summary>
    Private Function findSub(ByVal s1 As DataTable, ByVal s2 As DataTable, Optional ByVal doStatus As Boolean = True) As DataTable
        Dim p(1) As DataColumn
        Dim sds As New DataTable
        Dim dr2 As DataRow
        Dim ar(1) As Object

        sds.TableName = "SubjectsQ"
        sds.Columns.Add("Grade")
        sds.Columns.Add("SubjectCode")
        sds.Columns.Add("Subject")
        sds.Columns.Add("Learners")
        sds.Columns.Add("Problem")

        Try
            ' The subGress steps set aside for subjects are swapped for one step per s1 row.
            ' Example: Maximum 160, subGress 10 and 25 rows give 175, and the loop then adds 1 per
            ' row.
            If doStatus Then PB.Maximum = PB.Maximum - subGress + s1.Rows.Count

            'Add the primary key.
            p(0) = s2.Columns("GradeID")
            p(1) = s2.Columns("Code")
            s2.PrimaryKey = p

            ' Load the data to search for.
            For Each dr As DataRow In s1.Rows
                ar(0) = dr("GradeIDVerif")
                ar(1) = dr("Code")
                dr2 = s2.Rows.Find(ar)
                If dr2 Is Nothing Then sds.Rows.Add(dr("Grade"), dr("Code"), dr("Subject"), dr("Learners"), "Wrong / Unknown Subject Code")

                If doStatus Then PB.Value += 1

            Next


            findSub = sds

        Catch ex As Exception
            MessageBox.Show("Error Number: " & Err.Number.ToString & " findSub()" & vbCrLf & "Description: " & Err.Description, "The Err Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            status("Error Occured While Checking Subjects...", 0, False)
            ' Rows found before the error are still returned.
            Return sds
        Finally
            ' Closes the shared conn on every exit.
            conn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Fills dt from the SQL Server database named DESTATSData in the config file and returns the
    ''' row count. With no emis it lists the IDNo values of vw_DuplicateLearners. With an emis it
    ''' fetches learners with Status C whose IDNo is in duplicateIDs, at schools other than emis,
    ''' together with that school's latest import details.
    ''' </summary>
    Private Function getDuplicates(ByRef dt As DataTable, Optional emis As String = "") As Integer
        ' This local conn hides the form's shared conn, so the Jet connection is left as it is.
        Dim conn As New SqlClient.SqlConnection(ConfigurationManager.ConnectionStrings("DESTATSData").ToString)
        Dim cmdDuplicates As SqlClient.SqlCommand
        Dim da As SqlClient.SqlDataAdapter

        Try
            cmdDuplicates = New SqlClient.SqlCommand
            cmdDuplicates.Connection = conn
            cmdDuplicates.CommandType = CommandType.Text

            If emis = "" Then
                cmdDuplicates.CommandText = "Select IDNo from [vw_DuplicateLearners]"
            Else 'Bug 291
                'The previous report listed each Learner twice, once for each school.  Each record was very similar (just different SchoolName for each record).
                'This was because the query was just listing records from Learner_Info.  Now that information has been moved to a different database (from DESTATSData to DESTATSHistoric),
                'the query joins to vw_LatestImportAllYears.  Added OEMIS as the first column to exclude the current school.
                cmdDuplicates.CommandText = "SELECT        vw_LatestImportAllYears.Computer AS OEMIS, vw_LatestImportAllYears.SchoolName AS OSchoolName, vw_LatestImportAllYears.[Tel_Code:] + vw_LatestImportAllYears.[Tel_No:] AS OTel, vw_LatestImportAllYears.EMail as OEMail, Learner_Info.Status as OStatus, Learner_Info.FName as OFName,  Learner_Info.SName as  OSName, Learner_Info.IDNo as OIDNo, Learner_Info.TheDate as ORegDate, Learner_Info.Grade as OGrade, vw_LatestImportAllYears.ImportYear as OImportYear, vw_LatestImportAllYears.ImportMonth as OImportMonth, vw_LatestImportAllYears.ImportDate as OImportDate  FROM Learner_Info INNER JOIN vw_LatestImportAllYears ON Learner_Info.ImportYear = vw_LatestImportAllYears.ImportYear AND Learner_Info.EmisCode = vw_LatestImportAllYears.Computer AND  Learner_Info.ImportMonth = vw_LatestImportAllYears.ImportMonth  WHERE        (Learner_Info.Status = N'C') AND (vw_LatestImportAllYears.Computer <> @EMIS) AND (Learner_Info.IDNo IN (" & duplicateIDs & "))  ORDER BY Learner_Info.IDNo"

                ' emis goes in as a parameter, while duplicateIDs is placed into the IN list as it
                ' stands, so it has to be a valid SQL value list.
                cmdDuplicates.Parameters.AddWithValue("EMIS", emis)
            End If

            da = New SqlClient.SqlDataAdapter

            If conn.State = ConnectionState.Closed Then conn.Open()

            da.SelectCommand = cmdDuplicates

            ' Cleared first, so rows from an earlier call are not kept when the same table is
            ' filled again.
            dt.Clear()
            da.Fill(dt)

            getDuplicates = dt.Rows.Count

        Catch ex As Exception
            ' The check goes on without the duplicates, and the school's log says why.
            WriteErrorLog("getDuplicates - " & ex.Message)
            getDuplicates = 0
        Finally
            ' Errors from Close are ignored, so they cannot replace the result or the logged
            ' error.
            Try
                conn.Close()
            Catch
            End Try

        End Try
    End Function
    Private Sub HelpToolStripMenuItemAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItemAbout.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub HelpToolStripMenuItemError_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItemError.Click
        Try
            ' Any exception, including one from an unset HelpNamespace, shows the missing-file
            ' message.
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace.ToString, HelpNavigator.TableOfContents)
        Catch ex As Exception
            MessageBox.Show("Unable to find the help file in the application directory." & vbCrLf & "Please reinstall the program create the help file.", "Missing File!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    Private Sub niDA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles niDA.Click
        ' 60 is the balloon timeout in milliseconds.
        niDA.ShowBalloonTip(60)
    End Sub
    ''' <summary>
    ''' Shows s in the status strip, advances the progress bar by pbv, and shows lblWork while
    ''' wrking is True. Refresh repaints at once, because the checks run on the UI thread between
    ''' these calls.
    ''' </summary>
    Public Sub status(ByVal s As String, Optional ByVal pbv As Int16 = 0, Optional ByVal wrking As Boolean = False)
        lblTSS.Text = s
        PB.Value += pbv

        If wrking Then
            lblWork.Visible = True
        Else
            lblWork.Visible = False
        End If

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Fades frm. While fOut is True, opacity drops by 0.1 per tick down to about 0.45; otherwise
    ''' it rises to about 0.95. The timer stops itself at either end, the first tick sets the 20 ms
    ''' interval, and errors are swallowed.
    ''' </summary>
    Public Sub tmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr.Tick
        Try
            tmr.Interval = 20

            If fOut = True Then
                If frm.Opacity > 0.45 Then
                    frm.Opacity -= 0.1
                Else
                    tmr.Enabled = False
                End If
            Else
                If frm.Opacity < 0.95 Then
                    frm.Opacity += 0.1
                Else
                    tmr.Enabled = False
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' sender is used late-bound. Images change only while the button is enabled, so a disabled
    ''' button keeps its current image.
    ''' </summary>
    Private Sub pbBrowse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbBrowse.MouseDown
        If sender.Enabled = True Then
            sender.Image = My.Resources.Res.EOBtnBsmall
        End If
    End Sub
    Private Sub pbBrowse_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbBrowse.MouseUp
        If sender.Enabled = True Then
            sender.Image = My.Resources.Res.EOBtnB
        End If
    End Sub
    Private Sub pbBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbBrowse.MouseEnter
        If sender.Enabled = True Then
            sender.Image = My.Resources.Res.EOBtnBSwirl
        End If
    End Sub
    Private Sub pbBrowse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbBrowse.MouseLeave
        If sender.Enabled = True Then
            sender.Image = My.Resources.Res.EOBtnB
        End If
    End Sub
    ''' <summary>
    ''' Same image swaps as pbBrowse, but these read pbCheck directly instead of sender.
    ''' </summary>
    Private Sub pbCheck_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCheck.MouseDown
        If pbCheck.Enabled = True Then pbCheck.Image = My.Resources.Res.EOBtnCsmall
    End Sub
    Private Sub pbCheck_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbCheck.MouseUp
        If pbCheck.Enabled = True Then pbCheck.Image = My.Resources.Res.EOBtnC
    End Sub
    Private Sub pbCheck_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCheck.MouseEnter
        If pbCheck.Enabled = True Then pbCheck.Image = My.Resources.Res.EOBtnCSwirl
    End Sub
    Private Sub pbCheck_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbCheck.MouseLeave
        If pbCheck.Enabled = True Then pbCheck.Image = My.Resources.Res.EOBtnC
    End Sub
End Class
