' Runs a set of checks on the school's database on a background worker, and shows each result as a
' coloured mark and label plus a colour-coded log. Load starts a timer that starts the worker on
' its third tick. DoWork first drops requirement rows that don't apply to this school's type or to
' today's date. It then runs one check per remaining row on the form's thread through Invoke,
' followed by two e-mail checks. Each check clears allGood on failure and setupFailed records
' setup problems; these flags and cancellation decide the final banner and the dialog result.
' Progress messages carry a code in ProgressPercentage that picks the log colour, not a
' percentage.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Public Class frmValidate

    ''' <summary>
    ''' Counts tmrStart ticks; the worker starts when it reaches 3, and RunWorkerCompleted sets it
    ''' back to 0 so a later Load can start again.
    ''' </summary>
    Private goValidate As Int16 = 0
    ''' <summary>
    ''' Only asks the worker to stop; the loops in DoWork notice CancellationPending at the next
    ''' row, and the result becomes Cancel in RunWorkerCompleted.
    ''' </summary>
    Private Sub pbCancel_Click(sender As Object, e As EventArgs) Handles pbCancel.Click
        If bwValidate.IsBusy Then
            bwValidate.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' The mouse handlers below only swap the button images for pressed, hover and normal states;
    ''' sender is used late-bound as the PictureBox.
    ''' </summary>
    Private Sub pbCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles pbCancel.MouseDown
        sender.Image = My.Resources.Res.EOBtnCancelSmall
    End Sub
    Private Sub pbCancel_MouseUp(sender As Object, e As MouseEventArgs) Handles pbCancel.MouseUp
        sender.Image = My.Resources.Res.EOBtnCancel
    End Sub
    Private Sub pbCancel_MouseEnter(sender As Object, e As EventArgs) Handles pbCancel.MouseEnter
        sender.Image = My.Resources.Res.EOBtnCancelSwirl
    End Sub
    Private Sub pbCancel_MouseLeave(sender As Object, e As EventArgs) Handles pbCancel.MouseLeave
        sender.Image = My.Resources.Res.EOBtnCancel
    End Sub

    Private Sub pbOK_MouseDown(sender As Object, e As MouseEventArgs) Handles pbOK.MouseDown
        sender.Image = My.Resources.Res.EOBtnOKsmall
    End Sub
    Private Sub pbOK_MouseUp(sender As Object, e As MouseEventArgs) Handles pbOK.MouseUp
        sender.Image = My.Resources.Res.EOBtnOK
    End Sub
    Private Sub pbOK_MouseEnter(sender As Object, e As EventArgs) Handles pbOK.MouseEnter
        sender.Image = My.Resources.Res.EOBtnOKSwirl
    End Sub
    Private Sub pbOK_MouseLeave(sender As Object, e As EventArgs) Handles pbOK.MouseLeave
        sender.Image = My.Resources.Res.EOBtnOK
    End Sub


    ''' <summary>
    ''' Any running worker is asked to stop, and frmMain.fOut is set back to False with frmMain.tmr
    ''' enabled, the reverse of what Load sets.
    ''' </summary>
    Private Sub frmValidate_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If (bwValidate.IsBusy) Then
                bwValidate.CancelAsync()
            End If

        Catch
        End Try
        frmMain.fOut = False
        frmMain.tmr.Enabled = True

    End Sub
    ''' <summary>
    ''' Setup runs only while goValidate is below 3, so a Load after the worker has been started but
    ''' before it completes doesn't start a second countdown.
    ''' </summary>
    Private Sub frmValidate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If goValidate < 3 Then
            frmMain.fOut = True
            frmMain.tmr.Enabled = True

            BringToFront()
            tmrStart.Enabled = True
            tmrStart.Start()

        End If
    End Sub
    Private Sub tmrStart_Tick(sender As Object, e As EventArgs) Handles tmrStart.Tick
        ' The worker starts only on the third tick, so the form is shown and brought to front
        ' before validation begins.
        goValidate += 1
        If (goValidate = 3) Then
            tmrStart.Stop()
            tmrStart.Enabled = False
            _UploadedDB = False
            ' A run on the same form starts again from no results.
            checkedSelects = False : checkedAtt = False : allGood = True : setupFailed = False : isEmailValid = True
            bwValidate.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Holds the per-run tables GIVal, Selects and the two attendance tables; DoWork clears them at
    ''' FinalMessage, so adding them by the same names on the next run doesn't clash.
    ''' </summary>
    Private DSAttInfo As New DataSet()
    ''' <summary>
    ''' Set once the Selects query has filled its table, so the NS, NM and MM checks share one query
    ''' per run; checkedAtt does the same for the attendance load.
    ''' </summary>
    Private checkedSelects As Boolean = False
    Private checkedAtt As Boolean = False

    ''' <summary>
    ''' allGood is cleared by any failed check. setupFailed marks a setup failure (connection or
    ''' settings) and takes precedence over both cancellation and check results.
    ''' </summary>
    Private allGood As Boolean = True
    Private setupFailed As Boolean = False

    ''' <summary>
    ''' The dialog returns Abort unless a later path sets OK or Cancel.
    ''' </summary>
    Private diaResult As Int16 = vbAbort



    ''' <summary>
    ''' Ends at FinalMessage on every path. A cancel before the first step, a failed connection, an
    ''' empty requirement table, or a requirement table emptied by the filter all jump or fall
    ''' through to it. With no rows to check and no failure, allGood stays True, so the run reports
    ''' success.
    ''' </summary>
    Private Sub bwZerk_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwValidate.DoWork
        If (bwValidate.CancellationPending) Then
            e.Cancel = True
            GoTo FinalMessage
        End If
        bwValidate.ReportProgress(3, "Initializing Processes..." & vbNewLine)

        ' The connection string is built and the shared command wired to it only when
        ' testConnection accepts the database path; otherwise setupFailed leads to the error
        ' banner.
        If testConnection(_LuritsDataLatest) Then

            conSub.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & _LuritsDataLatest & ";Jet OLEDB:Database Password=" & vPwd & ";"

            comVal.CommandType = CommandType.Text
            comVal.Connection = conSub
            Dim i As Integer
            Dim dr As DataRow

            If (dsFTP.Tables("dtSubReq").Rows.Count > 0) Then
                bwValidate.ReportProgress(3, "Loading School Settings..." & vbNewLine)
                DSAttInfo.Tables.Add("GIVal")

                ' The settings flags come from the first row of GIVal; if getInfo fails, the later
                ' loop still runs, but CancellationPending makes it stop at once.
                If frmMain.getInfo(spMainQ(), DSAttInfo.Tables("GIVal"), False, Nothing, True) Then
                    bwValidate.ReportProgress(3, "Checking Validation Requirements..." & vbNewLine)
                    IndepSchool = DSAttInfo.Tables("GIVal").Rows(0).Item("IndependentSchool")
                    SpecSchool = DSAttInfo.Tables("GIVal").Rows(0).Item("SpecialSchool")
                    ECDCenter = DSAttInfo.Tables("GIVal").Rows(0).Item("ECDCenter")

                    ' The upper bound of a For loop is computed once, so the check on i below
                    ' keeps the index inside Rows after rows have been deleted.
                    For i = 0 To dsFTP.Tables("dtSubReq").Rows.Count - 1
                        If (bwValidate.CancellationPending) Then
                            e.Cancel = True
                            Exit For
                        End If
                        If i < dsFTP.Tables("dtSubReq").Rows.Count Then
                            If (DSAttInfo.Tables("GIVal").Rows.Count > 0) Then


                                ' A row applies only when none of the school-type exclusions holds
                                ' and today falls between SDate and EDate, both included. Example:
                                ' an independent school with a row whose Indep is False gives True
                                ' inside the Or, the negation gives False, and the row is skipped
                                ' and deleted.
                                If ((((IndepSchool And dsFTP.Tables("dtSubReq").Rows(i).Item("Indep") = False) Or (SpecSchool And dsFTP.Tables("dtSubReq").Rows(i).Item("Spec") = False) Or (ECDCenter And dsFTP.Tables("dtSubReq").Rows(i).Item("ECD") = False)) = False) And (Date.Today >= dsFTP.Tables("dtSubReq").Rows(i).Item("SDate") And Date.Today <= dsFTP.Tables("dtSubReq").Rows(i).Item("EDate"))) Then
                                    ' The marks are controls of the form, so they change on its own thread.
                                    Invoke(Sub()
                                        ' Invoke waits for the form's thread, so the lambda reads
                                        ' the current i; each matching code turns its mark to the
                                        ' pending image and its label to black.
                                        Select Case dsFTP.Tables("dtSubReq").Rows(i).Item("PCode")
                                            Case "NS"
                                                pbNS.Image = My.Resources.Res.okYellow
                                                lblNS.ForeColor = Color.Black
                                            Case "NM"
                                                pbNM.Image = My.Resources.Res.okYellow
                                                lblNM.ForeColor = Color.Black
                                            Case "MM"
                                                pbMM.Image = My.Resources.Res.okYellow
                                                lblMM.ForeColor = Color.Black
                                            Case "LAT"
                                                pbLAT.Image = My.Resources.Res.okYellow
                                                lblLAT.ForeColor = Color.Black
                                            Case "EAT"
                                                pbEAT.Image = My.Resources.Res.okYellow
                                                lblEAT.ForeColor = Color.Black
                                            Case "SAT"
                                                pbSAT.Image = My.Resources.Res.okYellow
                                                lblSAT.ForeColor = Color.Black
                                            Case "LP"
                                                pbLP.Image = My.Resources.Res.okYellow
                                                lblLP.ForeColor = Color.Black
                                        End Select
                                    End Sub)
                                Else
                                    bwValidate.ReportProgress(10, String.Format("Skipping: {0}{1}", dsFTP.Tables("dtSubReq").Rows(i).Item("PCode"), vbCrLf))
                                    ' Stepping i back re-reads position i, which relies on the
                                    ' deleted row leaving Rows so the next row moves into its
                                    ' place.
                                    dsFTP.Tables("dtSubReq").Rows(i).Delete()
                                    i -= 1
                                End If
                            Else
                                bwValidate.ReportProgress(1, "No School Settings Found!" & vbNewLine)
                                ' CancelAsync makes the validation loop stop on its first pass.
                                ' Because setupFailed is tested first, the final message reports an
                                ' error, not a cancellation.
                                setupFailed = True
                                bwValidate.CancelAsync()
                                Exit For
                            End If
                        End If
                    Next
                Else
                    bwValidate.ReportProgress(1, "Failure Getting School Settings!" & vbNewLine)
                    setupFailed = True
                    bwValidate.CancelAsync()
                End If

                bwValidate.ReportProgress(3, "Starting Validation..." & vbNewLine)
                bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)
                ' Only the rows left after the filter are checked, in table order; the tables
                ' added here receive the query and attendance results used by the checks.
                If dsFTP.Tables("dtSubReq").Rows.Count > 0 Then
                    DSAttInfo.Tables.Add("Selects")
                    DSAttInfo.Tables.Add("EduStaffAttWeeklyValidate")
                    DSAttInfo.Tables.Add("LearnerAttClassValidate")

                    For Each dr In dsFTP.Tables("dtSubReq").Rows
                        If (bwValidate.CancellationPending) Then
                            e.Cancel = True
                            Exit For
                        End If
                        ' Each check sets its mark and label, controls of the form, so it runs on the form's thread.
                        Invoke(Sub()
                            ' Codes that match no Case are passed over without changing allGood.
                            Select Case dr("PCode")
                                Case "NS" 'No Subjects
                                    val_Selects(pbNS, lblNS, "No Subjects", "NS")
                                Case "NM" 'No Maths
                                    val_Selects(pbNM, lblNM, "No Maths", "NM")
                                Case "MM" 'Multiple Maths
                                    val_Selects(pbMM, lblMM, "Multi Maths", "MM")

                                Case "LAT"
                                    val_LearnStaffEddAtt(pbLAT, lblLAT, AttLearnerGood, "Learner Attendance")
                                Case "EAT"
                                    val_LearnStaffEddAtt(pbEAT, lblEAT, AttEdGood, "Educator Attendace")
                                Case "SAT"
                                    val_LearnStaffEddAtt(pbSAT, lblSAT, AttStaffGood, "Staff Attendance")

                                Case "LP"
                                    val_Promotions()

                            End Select
                        End Sub)
                    Next
                    ' The two e-mail checks run once per run, after every requirement row,
                    ' whatever codes were present.
                    Invoke(Sub()
                               val_Email()
                               val_FSschoolEmail()
                           End Sub)
                    ' diaResult is set here, but RunWorkerCompleted decides the dialog result
                    ' again from the same flags.
                    If (allGood) Then
                        diaResult = vbOK
                    End If
                Else
                    GoTo FinalMessage
                End If
            End If
        Else
            setupFailed = True
            bwValidate.ReportProgress(1, "Failure Connecting to the Database!" & vbNewLine)
        End If

FinalMessage:
        DSAttInfo.Tables.Clear()
        bwValidate.ReportProgress(0, Environment.NewLine)
        ' Order matters: setupFailed wins over a pending cancel, and cancel wins over the check
        ' results, so one banner is written, with code 99 (red) or 98 (green).
        If (setupFailed) Then
            bwValidate.ReportProgress(99, "VALIDATION ERROR" & vbNewLine)
        Else
            If (bwValidate.CancellationPending) Then
                bwValidate.ReportProgress(99, "VALIDATION CANCELLED" & vbNewLine)
            ElseIf Not allGood Then
                bwValidate.ReportProgress(99, "VALIDATION UNSUCCESSFUL" & vbNewLine)
                ' The label change is added only after a failed run in which an e-mail check
                ' failed.
                If Not isEmailValid Then
                    InvalidEMail()
                End If
            Else
                bwValidate.ReportProgress(98, "VALIDATION SUCCESSFUL" & vbNewLine)
            End If
        End If

    End Sub

    Dim isEmailValid As Boolean = True

    ''' <summary>
    ''' May be called from the worker thread, so it re-invokes itself on the form's thread before
    ''' touching lblLP.
    ''' </summary>
    Private Sub InvalidEMail()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf InvalidEMail))
            Exit Sub

        End If
        lblLP.Text = "Missing/Invalid E-Mail"
        lblLP.ForeColor = Color.Red

    End Sub
    ''' <summary>
    ''' One command is shared by the Selects, promotions and school e-mail checks; each sets its own
    ''' CommandText just before running it.
    ''' </summary>
    Dim comVal As New OleDbCommand()
    ''' <summary>
    ''' Marks the check as pending (orange) and then decides its result. No rows in Selects means a
    ''' pass. Otherwise the value of column aCol in the first row decides: above 0 fails. Example:
    ''' NM is 2 gives No Maths Failed and clears allGood, while NM of 0 passes.
    ''' </summary>
    Private Sub val_Selects(ByRef pb As PictureBox, ByRef lbl As Label, aCat As String, aCol As String)
        pb.Image = My.Resources.Res.okNotOrange
        bwValidate.ReportProgress(0, String.Format("Validating {0}...{1}", aCat, vbCrLf))

        If Not checkedSelects Then
            comVal.CommandText = sp_Validate()
            Dim da As New OleDbDataAdapter(comVal)

            da.Fill(DSAttInfo.Tables("Selects"))
            If (Not conSub.State = ConnectionState.Closed) Then
                conSub.Close()
            End If
            checkedSelects = True
        End If

        If (DSAttInfo.Tables("Selects").Rows.Count = 0) Then
            pb.Image = My.Resources.Res.ok
            lbl.ForeColor = Color.Green
            bwValidate.ReportProgress(2, String.Format("{0}: Successful!{1}", aCat, vbCrLf))
        Else
            If (DSAttInfo.Tables("Selects").Rows(0)(aCol) > 0) Then
                pb.Image = My.Resources.Res.okNot
                lbl.ForeColor = Color.Red
                allGood = False
                bwValidate.ReportProgress(1, String.Format("{0}: Failed!{1}", aCat, vbCrLf))
            Else
                pb.Image = My.Resources.Res.ok
                lbl.ForeColor = Color.Green
                bwValidate.ReportProgress(2, String.Format("{0}: Successful!{1}", aCat, vbCrLf))
            End If
        End If
        bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)

    End Sub
    ''' <summary>
    ''' The attendance tables are loaded once per run, on the first of LAT, EAT or SAT. AttGood is
    ''' ByRef, so it is read after checkAttendance and reflects any change made to the passed
    ''' variable during that call.
    ''' </summary>
    Private Sub val_LearnStaffEddAtt(ByRef pb As PictureBox, ByRef lbl As Label, ByRef AttGood As Boolean, aCat As String)
        pb.Image = My.Resources.Res.okNotOrange
        bwValidate.ReportProgress(0, String.Format("Validating {0}...{1}", aCat, vbCrLf))
        If Not checkedAtt Then
            frmMain.checkAttendance(DSAttInfo.Tables("EduStaffAttWeeklyValidate"), DSAttInfo.Tables("LearnerAttClassValidate"), True, True)
            checkedAtt = True
        End If
        If AttGood Then
            pb.Image = My.Resources.Res.ok
            lbl.ForeColor = Color.Green
            bwValidate.ReportProgress(2, String.Format("{0}: Successful!{1}", aCat, vbCrLf))
        Else
            pb.Image = My.Resources.Res.okNot
            allGood = False
            lbl.ForeColor = Color.Red
            bwValidate.ReportProgress(1, String.Format("{0}: Failed!{1}", aCat, vbCrLf))
        End If
        bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)

    End Sub
    ''' <summary>
    ''' Compares the latest YearPromoted with _SubYear. Equal passes. One year behind passes only
    ''' when _SubFolder names January or February: with _SubYear Y, a latest of Y-1 and a folder
    ''' containing "february", the log shows Learner Y-1 Promotions Successful. Any other earlier
    ''' year fails as not done, and a later year fails as future promotions.
    ''' </summary>
    Private Sub val_Promotions()

        pbLP.Image = My.Resources.Res.okNotOrange
        bwValidate.ReportProgress(0, String.Format("Validating Learner Promotions...{0}", vbCrLf))

        comVal.CommandText = "SELECT Max(Promotions.YearPromoted) AS YIP" & " FROM Promotions"
        If (conSub.State <> ConnectionState.Open) Then
            conSub.Open()
        End If
        _LatestPromotions = comVal.ExecuteScalar()
        If (Not conSub.State = ConnectionState.Closed) Then
            conSub.Close()
        End If
        If (_LatestPromotions = _SubYear) Then
            pbLP.Image = My.Resources.Res.ok
            lblLP.ForeColor = Color.Green
            bwValidate.ReportProgress(2, String.Format("Learner Promotions: Successful!{0}", vbCrLf))
        ElseIf (_LatestPromotions < _SubYear) Then
            If (_SubFolder.ToLower.Contains("january") Or _SubFolder.ToLower.Contains("february")) And CInt(_LatestPromotions) = (CInt(_SubYear) - 1) Then
                pbLP.Image = My.Resources.Res.ok
                lblLP.ForeColor = Color.Green
                bwValidate.ReportProgress(2, String.Format("Learner {0} Promotions: Successful!{1}", CInt(_SubYear) - 1, vbCrLf))
            Else
                pbLP.Image = My.Resources.Res.okNot
                lblLP.ForeColor = Color.Red
                allGood = False
                bwValidate.ReportProgress(1, String.Format("Learner Promotions: Failed - Not Done!{0}", vbCrLf))

            End If
        Else
            pbLP.Image = My.Resources.Res.okNot
            lblLP.ForeColor = Color.Red
            allGood = False
            bwValidate.ReportProgress(1, String.Format("Learner Promotions: Failed - Future Promotions Done!{0}", vbCrLf))

        End If
        bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)

    End Sub
    Private Sub val_Email()

        pbLP.Image = My.Resources.Res.okNotOrange
        bwValidate.ReportProgress(0, String.Format("Validating School Email...{0}", vbCrLf))

        comVal.CommandText = "SELECT  IIF(Instr(1,[EMail],' '),'Invalid School E-Mail',IIF(Instr(1,[EMail],'/') or Instr(1,[EMail],'\'),'Invalid School E-Mail',IIF(Instr(1,[EMail],'www.'),'Invalid School E-Mail',IIF(Instr(1,[EMail],'.'),IIF(Instr(1,[EMail],'@'),'','Invalid School E-Mail'),'Invalid School E-Mail')))) AS Problem FROM(General_Info)"
        If (conSub.State <> ConnectionState.Open) Then
            conSub.Open()
        End If

        Dim CurrentEMail = comVal.ExecuteScalar()
        If (Not conSub.State = ConnectionState.Closed) Then
            conSub.Close()
        End If
        ' A failure also sets isEmailValid, which makes the final message change lblLP; the LP
        ' mark is shared with the promotions check.
        If CurrentEMail = "Invalid School E-Mail" Then
            pbLP.Image = My.Resources.Res.okNot
            allGood = False
            isEmailValid = False
            bwValidate.ReportProgress(1, String.Format("Email Address: Missing!{0}", vbCrLf))
        Else
            bwValidate.ReportProgress(2, String.Format("Email Address: Successful!{0}", vbCrLf))

        End If
        bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)

    End Sub
    ''' <summary>
    ''' Nulls in EMail and EMailAlt come back as empty strings, so StartsWith below has text to
    ''' test. Only addresses starting with "44" are checked: their first nine characters must equal
    ''' EmisCode and the rest, from character 10, must equal the fixed domain suffix. Any other
    ''' address is not checked here and leaves no log line.
    ''' </summary>
    Private Sub val_FSschoolEmail()

        bwValidate.ReportProgress(0, String.Format("Validating @fsschoolspotal Email...{0}", vbCrLf))

        If (conSub.State <> ConnectionState.Open) Then
            conSub.Open()
        End If
        Dim comEmail As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT  IIF([EMail] Is Null, '', [Email]) AS Email FROM(General_Info)", conSub)
        Dim comEmailAlt As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT  IIF([EMailAlt] Is Null, '', [EmailAlt]) AS EmailAlt FROM(General_Info)", conSub)
        Dim comEmis As OleDb.OleDbCommand = New OleDb.OleDbCommand("SELECT EmisCode FROM(General_Info)", conSub)

        Dim strEMIS = comEmis.ExecuteScalar()

        Dim strEmail = comEmail.ExecuteScalar()
        Dim strEmailAlt = comEmailAlt.ExecuteScalar()

        If (Not conSub.State = ConnectionState.Closed) Then
            conSub.Close()
        End If

        If strEmail.StartsWith("44") Then
            If (strEMIS <> Mid(strEmail, 1, 9)) Or Not (Mid(strEmail, 10, Len(Trim(strEmail))) = "@fsschoolsportal.gov.za") Then

                pbLP.Image = My.Resources.Res.okNot
                allGood = False
                isEmailValid = False
                bwValidate.ReportProgress(1, String.Format("Email Address: Invalid fsschoolsportal email address!{0}", vbCrLf))
            Else
                bwValidate.ReportProgress(2, String.Format("Email Address: Successful!{0}", vbCrLf))
            End If
        End If

        If strEmailAlt.StartsWith("44") Then
            If (strEMIS <> Mid(strEmailAlt, 1, 9)) Or Not (Mid(strEmailAlt, 10, Len(Trim(strEmailAlt))) = "@fsschoolsportal.gov.za") Then

                pbLP.Image = My.Resources.Res.okNot
                allGood = False
                isEmailValid = False
                bwValidate.ReportProgress(1, String.Format("Email Alternative Address: Invalid fsschoolsportal email address!{0}", vbCrLf))
            Else
                bwValidate.ReportProgress(2, String.Format("Email Alternative Address: Successful!{0}", vbCrLf))
            End If
        End If


        bwValidate.ReportProgress(4, "~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~" & vbNewLine)

    End Sub

    'Progress messages
    Private Sub bwValidate_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bwValidate.ProgressChanged
        Try
            If e.ProgressPercentage = 0 Then
                rtbInfo.SelectionColor = Color.Black
            ElseIf e.ProgressPercentage = 1 Then
                rtbInfo.SelectionColor = Color.Red
            ElseIf e.ProgressPercentage = 2 Then
                rtbInfo.SelectionColor = Color.Green
            ElseIf e.ProgressPercentage = 3 Then
                rtbInfo.SelectionColor = Color.Orange
            ElseIf e.ProgressPercentage = 98 Then
                rtbInfo.SelectionFont = New Font(rtbInfo.Font, FontStyle.Bold)
                rtbInfo.SelectionBackColor = Color.Green
                rtbInfo.SelectionColor = Color.White
            ElseIf e.ProgressPercentage = 99 Then
                rtbInfo.SelectionFont = New Font(rtbInfo.Font, FontStyle.Bold)
                rtbInfo.SelectionBackColor = Color.Red
                rtbInfo.SelectionColor = Color.White
            Else
                rtbInfo.SelectionColor = Color.DarkGray
            End If

            rtbInfo.AppendText(e.UserState.ToString())
            Refresh()
        Catch
            'Ignore
        End Try
    End Sub
    ''' <summary>
    ''' The Cancel button is disabled and OK enabled on every outcome. Setup failure gives Abort and
    ''' an error note. A clean, uncancelled run with allGood gives OK and closes the form at once.
    ''' Failed checks give Abort plus correction steps. A cancel or worker error gives Cancel.
    ''' </summary>
    Private Sub bwValidate_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bwValidate.RunWorkerCompleted
        pbCancel.Enabled = False
        pbCancel.Image = My.Resources.Res.EOBtnCancelGrey
        pbOK.Enabled = True
        pbOK.Image = My.Resources.Res.EOBtnOK
        If setupFailed Then
            diaResult = vbAbort
            Text = "Error Occurred"
            pbLoader.Image = My.Resources.Res.cx70
            rtbInfo.SelectionColor = Color.Red
            rtbInfo.SelectionFont = New Font(rtbInfo.Font, FontStyle.Bold)
            rtbInfo.AppendText(vbCrLf & "An Error occured, please contact EMIS" & vbCrLf)
        ElseIf (Not e.Cancelled And e.Error Is Nothing And allGood) Then
            Text = "Validation Passed"
            diaResult = vbOK
            pbLoader.Image = My.Resources.Res.cc70

            Me.DialogResult = CInt(diaResult)
            Close()

        ElseIf (Not e.Cancelled And e.Error Is Nothing And Not allGood) Then 'Correcting Errors
            Text = "Validation Failed"

            pbLoader.Image = My.Resources.Res.cx70
            rtbInfo.SelectionColor = Color.Red
            rtbInfo.SelectionFont = New Font(rtbInfo.Font, FontStyle.Bold)
            rtbInfo.AppendText("You will not be able to submit unless the errors are corrected." & vbCrLf)

            rtbInfo.SelectionColor = Color.Maroon
            ' CountFails counts the word Failed in the whole log; e-mail messages don't contain
            ' it. If the only failure is promotions, three steps are shown; otherwise the longer
            ' list is used.
            If (CountFails(rtbInfo.Text) = 1 And rtbInfo.Text.Contains("Learner Promotions: Failed")) Then
                rtbInfo.AppendText(" 1. Please first Process the Learner Promotions" & vbCrLf & " 2. Deploy the Database from SA-SAMS/LURITS" & vbCrLf & " 3. Retry the Submission")
            Else
                ' Step numbers after the report and red-dot steps start at 3 and move to 4 when
                ' the promotions step is added. Example: promotions and another check failed gives
                ' step 3 Process, step 4 Deploy and step 5 Retry.
                Dim det As Int16 = 3
                rtbInfo.AppendText(" 1. Please first run the Errors and Omissions Report" & vbCrLf & " 2. Check and Correct the Errors marked with a Red Dot ")
                ' The red-dot image goes through the clipboard, replacing its contents, and
                ' ReadOnly is lifted only for the paste so the image can be inserted.
                rtbInfo.ReadOnly = False
                Clipboard.SetImage(My.Resources.Res.okNots)
                rtbInfo.Paste()
                rtbInfo.ReadOnly = True
                rtbInfo.AppendText(Environment.NewLine)
                rtbInfo.SelectionColor = Color.Maroon
                If (rtbInfo.Text.Contains("Learner Promotions: Failed")) Then
                    rtbInfo.AppendText(" 3. Process the Learner Promotions" & vbCrLf)
                    det = 4
                End If
                rtbInfo.SelectionColor = Color.Maroon
                rtbInfo.AppendText(String.Format(" {0}. Deploy the Database from SA-SAMS/LURITS{1} {2}. Retry the Submission", det, vbCrLf, det + 1))
            End If
            diaResult = vbAbort

        Else
            allGood = False
            diaResult = vbCancel
        End If

        ' Resetting the counter lets the next Load start a new countdown.
        goValidate = 0

        Try
            bwValidate.Dispose()
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' \b limits matches to the whole word, so each "…: Failed!" or "Failed - …" line counts once
    ''' and "UNSUCCESSFUL" lines are not counted.
    ''' </summary>
    Private Function CountFails(sInfo As String) As Integer
        Return Regex.Matches(sInfo, "\bFailed\b").Count
    End Function

    ''' <summary>
    ''' Returns the result chosen in RunWorkerCompleted. If the form was closed before that ran, it
    ''' returns Abort, the field's starting value.
    ''' </summary>
    Private Sub pbOK_Click(sender As Object, e As EventArgs) Handles pbOK.Click
        DialogResult = CInt(diaResult)
        Close()
    End Sub

End Class
