' Runs query files against an Access database, checks for a newer program version, and drives the
' online submission. A query file whose path contains .emq runs its statements as action queries,
' and any other file is read into a DataTable and written to an Excel workbook; both paths share
' the conn field and leave the form reset afterwards. The submission flow starts when the tpODS
' tab is chosen: bwEO fetches FTP settings and submission information, its completion builds one
' browse row per attachment in the lbls, tbs and pbs arrays, and pbs_Click turns Submit on once
' every row holds a file. pbSubmit_Click then validates, zips and uploads on its own worker, whose
' progress shares bwEO_ProgressChanged. pnlAlt's light-green back colour is the flag for the
' alternative connection, and _CheckedFTP, doInfo and _FileChanged carry state between runs of
' bwEO.
Imports System.Threading
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Net
Imports System.ComponentModel
Imports ErrorsAndSubmissions.Zipper

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Greys out or restores a browse button together with the buttons that must not be used while
    ''' it is busy. sender is late-bound, so any control with Name, Enabled and Image works. When
    ''' sender is pbBrowse or pbCheck, only pbCheck follows it. Otherwise every other attachment
    ''' button in pbs follows it. Disabling also greys Submit, but enabling never turns Submit back
    ''' on; pbs_Click decides that after checking every row.
    ''' </summary>
    Private Sub btnsEDis(ByVal Enable As Boolean, ByVal sender As Object)
        Dim pbName As String = sender.name
        If Enable Then
            sender.Enabled = True
            sender.Image = My.Resources.Res.EOBtnB
            If pbName = pbBrowse.Name Or pbName = pbCheck.Name Then
                pbCheck.Enabled = True

                pbCheck.Image = My.Resources.Res.EOBtnC
            Else
                For Each bCon In pbs
                    If Not bCon.Name = pbName Then
                        bCon.Enabled = True
                        bCon.Image = My.Resources.Res.EOBtnB
                    End If
                Next
            End If
        Else
            sender.Enabled = False
            sender.Image = My.Resources.Res.EOBtnBGrey
            If pbName = pbBrowse.Name Or pbName = pbCheck.Name Then
                pbCheck.Enabled = False
                pbCheck.Image = My.Resources.Res.EOBtnCGrey
            Else
                For Each bCon In pbs
                    If Not bCon.Name = pbName Then
                        bCon.Enabled = False
                        bCon.Image = My.Resources.Res.EOBtnBGrey
                    End If
                    ' This sits inside the loop, but the Enabled test lets it act only once per
                    ' call.
                    If pbSubmit.Enabled Then
                        pbSubmit.Enabled = False
                        pbSubmit.Image = My.Resources.Res.SubmitGrey
                        pbSubmit.Cursor = Cursors.Arrow
                    End If
                Next
            End If
        End If
    End Sub


    Private Sub OnlineSubmissionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineSubmissionToolStripMenuItem.Click
        ' Process.Start with a web address hands it to the shell's default handler.
        Process.Start("http://www.portal.example/Documents/Statistical%20Information/EOS_Guide.pdf")
    End Sub


    ''' <summary>
    ''' Compares a three-part version text from the server with Major.Minor.Build of the running
    ''' program, part by part. For example, with "2.4.1" against a running 2.3.9, the majors are
    ''' equal and minor 4 is greater than 3, so a newer version is reported. Text that does not
    ''' split into exactly three parts leaves NewerVersion False, so the user is told the program is
    ''' up to date.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        status("Checking for Updates...", , True)
        Try
            Dim NewerVersion As Boolean = False
            Dim ESversion As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
            Dim newestES As String
            Dim wRequest As HttpWebRequest = HttpWebRequest.Create("http://www.portal.example/EMISPortal/EOVersion.txt")
            ' The wait for the server is limited to 15 seconds; a timeout, like any other failure
            ' including a non-numeric part in CInt, ends in the catch below.
            wRequest.Timeout = 15000
            Dim wResponse As HttpWebResponse = wRequest.GetResponse
            Dim wStream As Stream = wResponse.GetResponseStream
            newestES = ""
            Using wReader As New StreamReader(wStream)
                newestES = wReader.ReadToEnd
                Dim vArr As String() = newestES.Split(".")
                If vArr.GetUpperBound(0) = 2 Then
                    If CInt(vArr(0)) > My.Application.Info.Version.Major Then
                        NewerVersion = True
                    ElseIf CInt(vArr(0)) = My.Application.Info.Version.Major And CInt(vArr(1)) > My.Application.Info.Version.Minor Then
                        NewerVersion = True
                    ElseIf CInt(vArr(0)) = My.Application.Info.Version.Major And CInt(vArr(1)) = My.Application.Info.Version.Minor And CInt(vArr(2)) > My.Application.Info.Version.Build Then
                        NewerVersion = True
                    End If
                End If
            End Using
            If NewerVersion Then
                If MessageBox.Show("A Newer Version of Errors and Submissions is Available for Download " & vbNewLine & _
                                   "on the Utilities Page of the EMIS School Portal. " & vbNewLine & vbNewLine & _
                                   "Would you like to go the the Utilities Page to Download the New Version?", _
                                   String.Format("Newer Version '{0}' Available for Download", newestES), _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Try
                        ' Me.Close runs only if Process.Start returns without throwing. When it
                        ' throws, the form stays open and only the message is shown.
                        Process.Start(EPage)
                        Me.Close()
                    Catch ex As System.ComponentModel.Win32Exception When ex.ErrorCode = &H80004005
                        MessageBox.Show(ex.Message)
                    Catch ex As System.ComponentModel.Win32Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            Else
                MessageBox.Show("No Newer Version Currently Available.", "Up to Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Unable to check for updates!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The status bar ends at Ready whether or not the check succeeded.
            status("Ready...")
        End Try
    End Sub


    Private Sub pbRun_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbRun.MouseDown
        ' The four pbRun mouse handlers only swap images for pressed, hover and normal looks.
        pbRun.Image = My.Resources.Res.BtnXsmall
    End Sub


    Private Sub pbRun_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRun.MouseEnter
        pbRun.Image = My.Resources.Res.BtnXSwirl
    End Sub


    Private Sub pbRun_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbRun.MouseLeave
        pbRun.Image = My.Resources.Res.BtnX
    End Sub


    Private Sub pbRun_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbRun.MouseUp
        pbRun.Image = My.Resources.Res.BtnX
    End Sub


    ''' <summary>
    ''' Reads the query file named by eoCla, passes its text through Zipper.DC and uses the result
    ''' as SQL against the database in tbDB. A path containing .emq runs the text as one or more
    ''' action queries after a Yes/No confirmation. Any other path runs it as a SELECT and exports
    ''' the rows to C:\ExportData\EMIS\. Every failure is caught into one message box, and the
    ''' shared connection is closed in the Finally block.
    ''' </summary>
    Private Sub pbRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRun.Click
        Try
            If eoCla <> "" Then
                ' Only paths whose text contains .mdb get past this point; the check is a
                ' substring match, not an extension test.
                If tbDB.Text.Contains(".mdb") Then
                    tbDB.BackColor = Color.LightGreen
                    Dim strEMQXML As String
                    Dim Deco As String
                    Dim decipher As New Zipper
                    Using strReader = New StreamReader(eoCla)
                        strEMQXML = strReader.ReadToEnd()
                    End Using
                    Deco = decipher.DC(strEMQXML)
                    If Deco.ToLower.Contains("oeps") Or Deco.Length < 7 Then 'This is the message I show when something is wrong in the Decipher Code
                        MessageBox.Show(Deco, "EM Decryption Failure!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        ' conn is a shared field, so its connection string is rebuilt on every
                        ' run, using the password held in vPwd.
                        If testConnection(tbDB.Text) Then
                            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & tbDB.Text & ";Jet OLEDB:Database Password=" & vPwd & ";"
                            Dim cmd As New System.Data.OleDb.OleDbCommand
                            cmd.CommandType = CommandType.Text
                            cmd.Connection = conn
                            If conn.State = ConnectionState.Closed Then
                                conn.Open()
                            End If
                            Deco.Replace(vbNewLine, " ")
                            Deco.Replace(vbCrLf, " ")
                            If eoCla.ToLower.Contains(".emq") Then
                                status("Executing...", , True)
                                ' Without the GO! separator, the prompt names the query by its
                                ' first six characters in upper case; for example, "delete from T"
                                ' gives "[DELETE]". The length check above guarantees at least
                                ' seven characters reach this point.
                                Dim IsGO As Boolean = Deco.IndexOf("GO!") > -1
                                Dim prompt As String = String.Format("Are you sure you want to run this [{0}] Query?", Deco.Replace(vbNewLine, "").Substring(0, 6).ToUpper)
                                If IsGO Then
                                    prompt = "Are you sure you want to run these Queries?"
                                End If
                                If MessageBox.Show(prompt, "DID YOU BACKUP?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                    If IsGO Then
                                        Dim Ret As String = ""
                                        ' Each pass runs the text before the first GO! and then
                                        ' cuts the text to just after it, adding 3 for the
                                        ' separator's length. For example, "UPDATE T SET
                                        ' X=1GO!DELETE FROM T" runs the UPDATE, and "DELETE FROM
                                        ' T" is left for the final step below.
                                        While Deco.IndexOf("GO!") > -1
                                            Dim Qry As String = Deco.Substring(0, Deco.IndexOf("GO!"))
                                            ' Pieces shorter than seven characters, such as a bare
                                            ' line break between two separators, are skipped
                                            ' rather than executed.
                                            If Qry.Length >= 7 Then
                                                cmd.CommandText = Qry
                                                Ret &= String.Format("[{0}] Rows Affected by the [{1}] Query", cmd.ExecuteNonQuery(), Mid(Qry.Replace(vbNewLine, ""), 1, 7).ToUpper) & vbNewLine
                                            End If
                                            Deco = Deco.Substring(Deco.IndexOf("GO!") + 3, Deco.Length - Deco.IndexOf("GO!") - 3)
                                        End While
                                        If Deco.Length >= 7 Then
                                            cmd.CommandText = Deco
                                            ' The label is the first seven characters in upper
                                            ' case, so "update T..." is reported as "[UPDATE ]",
                                            ' trailing space included.
                                            Ret &= String.Format("[{0}] Rows Affected by the [{1}] Query", cmd.ExecuteNonQuery(), Mid(Deco.Replace(vbNewLine, ""), 1, 7).ToUpper)
                                        End If
                                        MessageBox.Show(Ret, "Complete", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                    Else
                                        cmd.CommandText = Deco
                                        MessageBox.Show(String.Format("[{0}] Rows Affected by the Query", cmd.ExecuteNonQuery()), "Complete", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                                    End If
                                Else
                                    MessageBox.Show("Query Cancelled", "Aborted", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                End If
                            Else
                                status("Exporting...", , True)
                                ' The connection is tested a second time here, and the export is
                                ' skipped without a message if it fails.
                                If testConnection(tbDB.Text) Then
                                    Dim dt As New DataTable
                                    Dim da As New OleDbDataAdapter
                                    cmd.CommandText = Deco
                                    da.SelectCommand = cmd
                                    da.Fill(dt)
                                    If dt.Rows.Count > 0 Then
                                        Dim xlApp As New Excel.ApplicationClass
                                        Dim xlWkBk As Excel.Workbook
                                        Dim xlWkSt As Excel.Worksheet
                                        xlWkBk = xlApp.Workbooks.Add
                                        xlWkSt = xlWkBk.ActiveSheet
                                        xlWkSt.Name = "SamsExport"
                                        Dim ft As String
                                        Dim fp As String
                                        Dim iCol As Integer = 0
                                        Dim iRow As Integer = 0
                                        For Each Colm As DataColumn In dt.Columns
                                            iCol += 1
                                            ' Excel cells are 1-based, so row 1 holds the bold
                                            ' column names.
                                            xlApp.Cells(1, iCol) = Colm.ColumnName
                                            xlApp.Cells(1, iCol).font.bold = True
                                        Next
                                        For Each Rows As DataRow In dt.Rows
                                            iRow += 1
                                            iCol = 0
                                            For Each Colm As DataColumn In dt.Columns
                                                iCol += 1
                                                ' Data starts one row below the headers; the first
                                                ' DataRow (iRow 1) goes to Excel row 2.
                                                xlApp.Cells(iRow + 1, iCol) = Rows(Colm.ColumnName)
                                            Next
                                        Next
                                        xlWkSt.Columns.AutoFit()
                                        fp = "C:\ExportData\EMIS\"
                                        ' The file name is the lower-cased part of the path after
                                        ' the last path separator, with ".emx" removed and ".xlsx"
                                        ' added. For example, "C:\Q\Learners.EMX" becomes
                                        ' "learners.xlsx".
                                        ft = ((eoCla.ToLower.Substring(eoCla.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, eoCla.Length - eoCla.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)).Replace(".emx", "")) & ".xlsx"
                                        If Not Directory.Exists(fp) Then Directory.CreateDirectory(fp)
                                        ' An existing export with the same name is deleted first,
                                        ' so SaveAs writes a fresh file rather than meeting the
                                        ' old one.
                                        If File.Exists(fp & ft) Then File.Delete(fp & ft)
                                        xlWkBk.SaveAs(fp & ft)
                                        xlWkBk.Close()
                                        ' The workbook is closed and Excel quits before the user
                                        ' is offered the file, which then opens in its default
                                        ' program through the shell.
                                        xlApp.Quit()
                                        If MessageBox.Show(String.Format("Exported to {0}{1}, would you like to view the file now?", fp, ft), "OPEN FILE?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                            Dim start As New Process
                                            start.StartInfo.FileName = fp & ft
                                            start.Start()
                                        End If
                                    Else
                                        MessageBox.Show("Nothing to Export", "No Query Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                            End If
                            ' This reset runs only after a successful run or export. A cancelled
                            ' query also reaches it, but a decode failure or a failed connection
                            ' test does not.
                            gb1.Text = "Browse for the SA-SAMS Database to Check"
                            pnlEMQ.Visible = False
                            tpEO.BackColor = Color.FromArgb(228, 230, 210)
                            tbDB.BackColor = Color.White
                            EP1.SetError(tbDB, "")
                            PB.Value = 0
                            status("Ready...")
                        End If
                    End If
                Else
                    MessageBox.Show("Please select a valid MDB file", "Wrong File!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    tbDB.BackColor = Color.DarkSalmon
                    EP1.SetError(tbDB, "Not Database")
                    status("Not a Valid Access Database...")
                End If
            Else
                MessageBox.Show("Missing EMQ File", "No File!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EMQ Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            tbDB.BackColor = Color.White
            EP1.SetError(tbDB, "")
            PB.Value = 0
            status("EMQ Error...")
        Finally
            ' This Finally runs after the catch, so the status bar ends at Ready even when it was
            ' just set to EMQ Error.
            status("Ready...")
            Try
                ' Closing is attempted on every path, and any error from it is ignored so that it
                ' cannot hide the original message.
                conn.Close()
            Catch : End Try
        End Try
    End Sub


    ''' <summary>
    ''' Selecting the tpODS tab starts bwEO, and leaving that tab cancels it. btnChkAlt_Click calls
    ''' this with a Nothing sender, which skips the proxy prompt but still restarts the worker.
    ''' </summary>
    Private Sub tcEO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcEO.SelectedIndexChanged
        If tcEO.SelectedTab.Name = tpODS.Name Then
            SelectDatabaseToolStripMenuItem.Enabled = False
            gbSubInfo.Enabled = False
            If Not bwEO.IsBusy Then
                If Not sender Is Nothing Then
                    ' When proxC returns True, the stored proxy credentials are cleared and
                    ' frmProxy is shown modally before the worker starts.
                    _Proxy = proxC()
                    If _Proxy Then
                        _ProxUser = "" 'username
                        _ProxPass = "" 'password
                        frmProxy.ShowDialog()
                    End If
                End If
                bwEO.RunWorkerAsync()
            Else
                ' A still-busy worker is only asked to cancel; if it does not stop, the only
                ' remedy offered is restarting the whole application.
                bwEO.CancelAsync()
                status("Unable to Cancel Previous Submission Preparation...")
                If MessageBox.Show("The previous Submission Preparation is still running and does not seem to be closing." & vbNewLine & vbNewLine & _
                                   "Would you like to Restart Errors and Submissions to try again?", _
                                  "Restart ES?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    Application.Restart()
                End If
            End If
        Else
            If bwEO.IsBusy Then bwEO.CancelAsync()
            If pnlAlt.Visible Then pnlAlt.Visible = False
            SelectDatabaseToolStripMenuItem.Enabled = True
            status("Ready...")
        End If
    End Sub


    ''' <summary>
    ''' Runs on the worker thread. FTP settings are fetched once and cached in _CheckedFTP until
    ''' btnChkAlt_Click clears it, and a light-green pnlAlt selects the alternative connection.
    ''' doInfo records whether fresh submission information was fetched, and RunWorkerCompleted
    ''' reads it.
    ''' </summary>
    Private Sub bwEO_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwEO.DoWork
        If bwEO.CancellationPending = False Then
            Dim FTP As New FTP
            If Not _CheckedFTP Then _CheckedFTP = FTP.GetFTPSettings(bwEO, e, pnlAlt.BackColor = Color.LightGreen)
            If _CheckedFTP Then
                ' 1999/01/01 in _FileChanged means no earlier file time is held, so the file is
                ' always fetched. Otherwise the file is fetched only when the local file's
                ' LastWriteTime differs from _FileChanged.
                If _FileChanged = CDate("1999/01/01") Then
                    doInfo = FTP.GetFile(bwEO, e, False)
                Else
                    Dim ff = New FileInfo(subFileFolder & subFile)
                    Dim fld = ff.LastWriteTime
                    If _FileChanged <> fld Then
                        doInfo = FTP.GetFile(bwEO, e, False)
                    Else
                        doInfo = False
                    End If
                End If
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = True
        End If
    End Sub


    Private Sub bwEO_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwEO.ProgressChanged
        ' UserState must be non-null because ToString is called on it. A percentage of 0 is passed
        ' as True in status's third argument.
        status(e.UserState.ToString, , e.ProgressPercentage = 0)
    End Sub


    ''' <summary>
    ''' Back on the UI thread: fresh information rebuilds the attachment rows, an unchanged file
    ''' only re-enables the groups, and an error or cancel takes the submission offline. pnlAlt is
    ''' shown whenever the host in use differs from _FTPIPInternal.
    ''' </summary>
    Private Sub bwEO_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwEO.RunWorkerCompleted
        If e.Error Is Nothing And e.Cancelled = False Then
            If doInfo = True Then
                status("Preparing Submission Requisites...", , True)
                EnableDisableSubmission(prepareSubControls(prepareSubmissionInfo(), True))
            Else
                gbSubInfo.Enabled = True
                gbFiles.Enabled = True
            End If
        Else
            EnableDisableSubmission(False)
        End If
        pnlAlt.Visible = (host <> _FTPIPInternal)
    End Sub


    ''' <summary>
    ''' Returns its argument so callers can nest it around the function that decides the state. The
    ''' status text shows Submission Offline only on a change from enabled to disabled, and Ready in
    ''' every other case.
    ''' </summary>
    Private Function EnableDisableSubmission(ByVal enable As Boolean) As Boolean
        If enable And Not gbSubInfo.Enabled Then
            gbSubInfo.Enabled = True
            gbFiles.Enabled = True
            status("Ready...")
        ElseIf Not enable And gbSubInfo.Enabled Then
            gbSubInfo.Enabled = False
            gbFiles.Enabled = False
            status("Submission Offline...")
        Else
            status("Ready...")
        End If
        Return enable
    End Function


    Private Sub cbYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbYear.SelectedIndexChanged
        ' _buildControls gates both combo handlers, so selection changes do nothing while it is
        ' False.
        If _buildControls Then EnableDisableSubmission(loadSubmissions())
    End Sub


    Private Sub cbSubmission_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSubmission.SelectedIndexChanged
        If _buildControls Then EnableDisableSubmission(prepareSubControls(loadAttachments(), False))
    End Sub


    ''' <summary>
    ''' Replaces the rows in gbFiles with one row per attachment in dv: a label, a read-only box for
    ''' the file and a browse button, kept in lbls, tbs and pbs. The group and the form grow or shrink
    ''' to fit. doStatus reports each row in the status bar. Returns False when there is no attachment.
    ''' </summary>
    Private Function prepareSubControls(ByVal dv As DataView, ByVal doStatus As Boolean) As Boolean
        ' lbls, tbs and pbs are always the same length, so pbs.Length bounds all three arrays. Old
        ' controls are removed and disposed before new ones replace them.
        For i As Integer = 0 To pbs.Length - 1
            For Each oldCon As Control In New Control() {lbls(i), tbs(i), pbs(i)}
                If oldCon IsNot Nothing Then
                    gbFiles.Controls.Remove(oldCon)
                    oldCon.Dispose()
                End If
            Next
        Next
        pbSubmit.Enabled = False
        pbSubmit.Image = My.Resources.Res.SubmitGrey
        pbSubmit.Cursor = Cursors.No
        ' With no attachments, the arrays are left empty rather than Nothing, so later For Each
        ' loops over tbs simply do nothing.
        If dv Is Nothing OrElse dv.Count = 0 Then
            lbls = New Label() {}
            tbs = New TextBox() {}
            pbs = New PictureBox() {}
            Return False
        End If

        ReDim lbls(dv.Count - 1), tbs(dv.Count - 1), pbs(dv.Count - 1)
        For i As Integer = 0 To dv.Count - 1
            If doStatus Then status(String.Format("Adding {0}...", dv(i)("Attachment")), , True)
            ' Rows are 27 pixels apart from a top of 18, so three attachments sit at y 18, 45 and
            ' 72. The label sits 4 pixels lower and the button 3 pixels higher to line up with the
            ' text box.
            Dim y As Integer = 18 + i * 27
            lbls(i) = New Label With {.Name = "lblATC" & i, .Text = CStr(dv(i)("Attachment")), .Location = New Point(9, y + 4), .Size = New Size(180, 13), .Font = Label2.Font, .ForeColor = Color.Black}
            ' The text box's Tag keeps the row's ATC value, and the button's Tag keeps the row
            ' index that pbs_Click uses to find its label and text box.
            tbs(i) = New TextBox With {.Name = "tbATC" & i, .ReadOnly = True, .Location = New Point(195, y), .Size = New Size(331, 18), .Font = tbDB.Font, .Tag = dv(i)("ATC")}
            pbs(i) = New PictureBox With {.Name = "pbATC" & i, .Image = My.Resources.Res.EOBtnB, .Location = New Point(541, y - 3), .Size = New Size(84, 25), .Cursor = Cursors.Hand, .Tag = i}
            AddHandler pbs(i).Click, AddressOf pbs_Click
            AddHandler pbs(i).MouseDown, AddressOf pbBrowse_MouseDown
            AddHandler pbs(i).MouseUp, AddressOf pbBrowse_MouseUp
            AddHandler pbs(i).MouseEnter, AddressOf pbBrowse_MouseEnter
            AddHandler pbs(i).MouseLeave, AddressOf pbBrowse_MouseLeave
            gbFiles.Controls.AddRange(New Control() {lbls(i), tbs(i), pbs(i)})
        Next

        ' The height is set to 18 plus 27 per row plus a 4-pixel margin, and the same difference
        ' is applied to the tab control and the form. For example, 3 rows need 103 pixels, so a
        ' group 80 pixels high grows by 23, and a taller one shrinks.
        Dim grow As Integer = 18 + dv.Count * 27 + 4 - gbFiles.Height
        gbFiles.Height += grow
        tcEO.Height += grow
        Me.Height += grow
        Return True
    End Function


    ''' <summary>
    ''' Browses for the attachment of the clicked row. Submit comes on once every row holds a file.
    ''' </summary>
    Private Sub pbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Other rows are greyed during the dialog, and so is Submit, which is turned back on below
        ' only if every row is filled.
        btnsEDis(False, sender)
        ofd1.FileName = ""
        ofd1.Title = "Select the " & lbls(sender.Tag).Text
        ofd1.Filter = "All Files(*.*)|*.*"
        ' Cancelling the dialog leaves the row's earlier file, or its empty text, unchanged.
        If ofd1.ShowDialog() = DialogResult.OK Then tbs(sender.Tag).Text = ofd1.FileName
        btnsEDis(True, sender)

        Dim allFiles As Boolean = True
        For Each tbFile As TextBox In tbs
            If tbFile.Text = "" Then allFiles = False
        Next
        If allFiles Then
            pbSubmit.Enabled = True
            pbSubmit.Image = My.Resources.Res.Submit
            pbSubmit.Cursor = Cursors.Hand
        End If
    End Sub


    Private Sub pbSubmit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbSubmit.MouseDown
        ' The four pbSubmit mouse handlers change the image only while Submit is enabled, so the
        ' grey image set elsewhere stays when it is off.
        If pbSubmit.Enabled Then pbSubmit.Image = My.Resources.Res.SubmitClick
    End Sub


    Private Sub pbSubmit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSubmit.MouseEnter
        If pbSubmit.Enabled Then pbSubmit.Image = My.Resources.Res.SubmitSwirl
    End Sub


    Private Sub pbSubmit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbSubmit.MouseLeave
        If pbSubmit.Enabled Then pbSubmit.Image = My.Resources.Res.Submit
    End Sub


    Private Sub pbSubmit_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbSubmit.MouseUp
        If pbSubmit.Enabled Then pbSubmit.Image = My.Resources.Res.Submit
    End Sub


    ''' <summary>
    ''' Switches the alternative connection on (light green) or off, and fetches the submission
    ''' information again through it.
    ''' </summary>
    Private Sub btnChkAlt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkAlt.Click
        ' The back colour itself is the setting that bwEO_DoWork reads, so it must stay exactly
        ' Color.LightGreen to mean on.
        If pnlAlt.BackColor = Color.LightGreen Then
            pnlAlt.ResetBackColor()
            btnChkAlt.BackgroundImage = My.Resources.Res.cb_empty
        Else
            pnlAlt.BackColor = Color.LightGreen
            btnChkAlt.BackgroundImage = My.Resources.Res.cb_full
        End If
        ' Clearing _CheckedFTP makes the next run fetch the FTP settings again. If tpODS is not
        ' the selected tab, the call below takes its other branch and only cancels the worker.
        _CheckedFTP = False
        tcEO_SelectedIndexChanged(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Validates the newest deployed LURITS database, zips it with the attachments into _ZipPath and
    ''' uploads the zip by FTP on a worker that reports to the status bar.
    ''' </summary>
    Private Sub pbSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSubmit.Click
        If getLatestLurits() = "" Then
            MessageBox.Show("No deployed LURITS database was found in " & _LuritsPath & vbNewLine & vbNewLine & "Please deploy the database from SA-SAMS/LURITS first.", "No LURITS Database!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' _maxDoc is compared with FileInfo.Length in bytes; the message shows it in MB, so
        ' 10485760 is shown as 10.
        For Each tbFile As TextBox In tbs
            If New FileInfo(tbFile.Text).Length > _maxDoc Then
                MessageBox.Show(String.Format("{0} is larger than the Maximum allowed {1}MB.", tbFile.Text, CInt(_maxDoc / (1024 * 1024))), "Submission File too Big", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Next
        Dim validated As Boolean = (frmValidate.ShowDialog() = DialogResult.OK)
        ' A new validation form, with fresh results, is made for the next submission.
        frmValidate.Dispose()
        If Not validated Then Exit Sub

        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(_ZipPath)
        ' The zip takes the database file's base name, passed through Illigals, and an empty
        ' directory path in AddFile puts every file at the zip's root.
        Dim zipFile As String = Path.Combine(_ZipPath, Illigals(Path.GetFileNameWithoutExtension(_LuritsDataLatest)) & ".zip")
        Using theZip As New Ionic.Zip.ZipFile
            theZip.AddFile(_LuritsDataLatest, "")
            For Each tbFile As TextBox In tbs
                theZip.AddFile(tbFile.Text, "")
            Next
            theZip.Save(zipFile)
        End Using

        Dim bwUpload As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        ' The lambda captures zipFile and bwUpload. Progress reuses bwEO_ProgressChanged, so each
        ' report must carry a non-null UserState.
        AddHandler bwUpload.DoWork, Sub(s As Object, ev As DoWorkEventArgs) ev.Result = New FTP().UploadFileFTP(zipFile, bwUpload, ev)
        AddHandler bwUpload.ProgressChanged, AddressOf bwEO_ProgressChanged
        AddHandler bwUpload.RunWorkerCompleted, Sub(s As Object, ev As RunWorkerCompletedEventArgs)
                                                    ' AndAlso matters here: reading ev.Result when
                                                    ' ev.Error is set raises an exception, so the result
                                                    ' is read only after the error test passes.
                                                    If ev.Error Is Nothing AndAlso CBool(ev.Result) Then
                                                        _UploadedDB = True
                                                        status("Submission Uploaded...")
                                                        MessageBox.Show(String.Format("Your {0} {1} submission was uploaded successfully.", _SubYear, _SubName), "Submission Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    Else
                                                        status("Submission Failed...")
                                                        MessageBox.Show("The submission was not uploaded." & If(ev.Error Is Nothing, "", vbNewLine & vbNewLine & ev.Error.Message), "Submission Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End If
                                                End Sub
        bwUpload.RunWorkerAsync()
    End Sub

End Class
