' Reads a comma-separated submission schedule into the shared dsFTP dataset, compares a version
' marker in it with the running application, and binds the year and submission combo boxes on
' frmMain. prepareSubmissionInfo must run first: it fills dtSubInfo and dtSubReq, builds the year
' list, calls loadSubmissions to pick the survey whose date window contains now, and ends with
' loadAttachments, which filters attachment rows for that year and survey. The module also keeps
' shared settings for connections, proxies and paths, finds the newest .mdb file under the data
' folder, and strips certain characters from strings. _buildControls is False while the combo
' boxes are rebound and True afterwards.
Imports System.IO
Imports System.Net

Module modFTP
    Friend _ProxBypass() As String
    Friend EPage As String = "http://www.education.example/EMISPortal/Utilities.aspx"
    Friend subFile As String = "ATCWR.txt"
    Friend subFileFolder As String = "C:\ExportData\EMIS\Submissions\"
    ''' <summary>
    ''' 70 * 1,048,576 = 73,400,320 bytes, which still fits in an Int32.
    ''' </summary>
    Friend _maxZIP As Int32 = 70 * (1024 * 1024)
    Friend _maxDoc As Int32 = 7 * (1024 * 1024)
    Friend _bufferSize As Int32 = 2048
    Friend _FTPUserALG As String = "ftpuser@10.224.43.10"
    Friend _FTPUser As String = "ftpuser"
    Friend _FTPPass As String = "<FTP_PASSWORD>"
    Friend _FTPIPInternal As String = My.Settings.FTPIPInternal
    Friend _FTPIPALG As String = My.Settings.FTPIPALG
    Friend _FTPIP As String = My.Settings.FTPIP
    Friend _FTPTimeout As Int32 = 60 * 40
    Friend _FTPPassive As Boolean = True
    Friend lbls(0) As Label
    Friend tbs(0) As TextBox
    Friend pbs(0) As PictureBox
    Friend conSub As New OleDb.OleDbConnection
    Friend _ZipPath As String = "C:\ExportData\EMIS\Submissions\"
    Friend _ZipSize As Int64 = 0
    Friend _LuritsPath As String = "C:\ExportData\LuritsData\"
    Friend _LuritsPathLatest As String = ""
    Friend _LuritsDataLatest As String = ""
    Friend _FileChanged As Date = "1999/01/01"
    ''' <summary>
    ''' Copied once at module start-up, after _FTPIP above is set, so later changes to _FTPIP do not
    ''' reach host.
    ''' </summary>
    Friend host As String = _FTPIP
    Friend username As String = _FTPUser
    Friend _CheckedFTP As Boolean = False
    Friend _UploadedDB As Boolean = False
    Friend _buildControls As Boolean = False
    Friend _PasswordCorrect As Boolean = False
    Friend _LatestAttendance As Date = Now
    Friend _LatestPromotions As String = Year(Now)
    Friend _EMIS As String = ""
    Friend _EMail As String = ""
    Friend _SubYear As String = ""
    Friend _SubID As String = ""
    Friend _SubName As String = ""
    Friend _SubFolder As String = ""
    Friend _SubUser As String = ""
    Friend _Proxy As Boolean = False
    Friend _Prox As String = ""
    Friend _ProxPort As String = ""
    Friend _ProxUser As String = ""
    Friend _ProxPass As String = ""
    Friend AttLearnerGood As Boolean = False
    Friend AttEdGood As Boolean = False
    Friend AttStaffGood As Boolean = False
    Friend AtALTATEC As Boolean = False
    Friend dsFTP As New DataSet
    ''' <summary>
    ''' vSubCols(0) and vSubCols(1) become the value and display members of cbSubmission, and the
    ''' whole array is the distinct projection used in loadSubmissions.
    ''' </summary>
    Private vSubCols() As String = {"SurveyNum", "SurveyName", "FolderName", "DataYear", "Date", "DateTo"}
    Private vAtcCols() As String = {"ATC", "Attachment", "SurveyNum", "SurveyName", "DataYear"}

    ''' <summary>
    ''' Any failure reading the default proxy returns False, including when it has no address.
    ''' </summary>
    Friend Function proxC() As Boolean
        Try
            _Prox = WebProxy.GetDefaultProxy.Address.Host
            _ProxPort = WebProxy.GetDefaultProxy.Address.Port
            _ProxBypass = WebProxy.GetDefaultProxy.BypassList
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing and clears dsFTP when the schedule names a newer version; otherwise it
    ''' returns the attachment view from loadAttachments.
    ''' </summary>
    Friend Function prepareSubmissionInfo() As DataView
        dsFTP.Tables.Clear()
        dsFTP.Tables.Add("dtSubReq")
        dsFTP.Tables.Add("dtSubInfo")
        ' CRLF and bare CR both split lines, and RemoveEmptyEntries drops blank ones; a bare LF is
        ' not a separator, so an LF-only file stays one long row.
        Dim _Year As String = Year(Now), vRows() As String, vRow() As String, vRequirements() As String = {vbCrLf, vbCr}
        With frmMain
            .cbSubmission.DisplayMember = vSubCols(1)
            .cbSubmission.ValueMember = vSubCols(0)
            .cbYear.DisplayMember = "DataYear"
            .cbYear.ValueMember = "DataYear"
            Using sR As New StreamReader(String.Format("{0}{1}", subFileFolder, subFile))
                ' The first line holds the column names for dtSubInfo. An empty file leaves line as
                ' Nothing, so the Split below throws; Using closes the file, and nothing here catches
                ' it.
                Dim line As String = sR.ReadLine
                Dim vCols() As String = line.Split(",")
                Dim text As String = sR.ReadToEnd
                vRows = text.Split(vRequirements, StringSplitOptions.RemoveEmptyEntries)
                Try
                    sR.Close()
                    sR.Dispose()
                Catch
                End Try
                For Each vCol As String In vCols
                    ' Columns added by name alone are String columns, which is why the filters
                    ' below quote DataYear values.
                    dsFTP.Tables("dtSubInfo").Columns.Add(vCol)
                Next
            End Using
            Dim I As Int16 = 0
            For I = 0 To vRows.GetLength(0) - 1
                ' A marker line such as "-=2.5.10=-" becomes "2.5.10" and is compared part by part
                ' with the running version.
                If vRows(I).Contains("-=") Then
                    Dim sVersion As String = vRows(I).Replace("-=", "").Replace("=-", "")
                    Dim vVersion() As String = sVersion.Split(".")
                    If vVersion.GetLength(0) = 3 Then
                        ' And binds tighter than Or, so this means: higher major, or same major
                        ' with higher minor, or same major and minor with higher build. For
                        ' example, app 2.4.7 against marker 2.5.0 matches the second clause.
                        ' Or/And do not short-circuit, so a non-numeric part makes CInt throw
                        ' here.
                        If CInt(vVersion(0)) > My.Application.Info.Version.Major Or
                            CInt(vVersion(1)) > My.Application.Info.Version.Minor And CInt(vVersion(0)) = My.Application.Info.Version.Major Or
                            CInt(vVersion(2)) > My.Application.Info.Version.Build And CInt(vVersion(1)) = My.Application.Info.Version.Minor And
                            CInt(vVersion(0)) = My.Application.Info.Version.Major Then
                            Dim message As String = String.Format("A newer version of the Errors, Omissions and Submissions utility is now available for submission. " & vbCrLf & vbCrLf &
                                                                  "Would you like to go to the utlities page to download a newer version?")
                            If MessageBox.Show(message, String.Format("Update Required v{0}.{1}.{2} or later", vVersion(0), vVersion(1), vVersion(2)),
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                Try
                                    Process.Start(EPage)
                                Catch ex As System.ComponentModel.Win32Exception When ex.ErrorCode = -2147467259
                                    MessageBox.Show(ex.Message)
                                Catch ex As System.ComponentModel.Win32Exception
                                    MessageBox.Show(ex.Message)
                                End Try
                            End If
                            ' Clearing the tables before returning Nothing means loadSubmissions
                            ' is never reached and no half-read schedule stays in dsFTP.
                            dsFTP.Tables.Clear()
                            Return Nothing
                        End If
                    End If

                ElseIf vRows(I).Contains("<!~") Then
                    Dim vStop As Int16 = I
                    Dim vReqs As String = vRows(I).Replace("<!~", "").Replace("~!>", "")
                    Dim vReq() As String = vReqs.Split(",")
                    For Each reqX As String In vReq
                        dsFTP.Tables("dtSubReq").Columns.Add(reqX)
                    Next
                    For R As Int16 = I + 1 To vRows.GetLength(0) - 1
                        vRow = vRows(R).Split(",".ToCharArray)
                        ' A line with more fields than columns makes Rows.Add throw; fewer fields
                        ' leave the rest at their defaults.
                        dsFTP.Tables("dtSubReq").Rows.Add(vRow)
                    Next
                    Exit For
                Else
                    ' Fields are split on every comma, with no quoting, so a comma inside a value
                    ' shifts the columns.
                    vRow = vRows(I).Split(",".ToCharArray)
                    dsFTP.Tables("dtSubInfo").Rows.Add(vRow)
                End If
            Next
            Dim tYears As DataView = New DataView(dsFTP.Tables("dtSubInfo").DefaultView.ToTable(True, "DataYear"))
            ' In January the previous and current years are both offered, e.g. "2024" and "2025".
            ' _Year -= 1 converts the string to a number and back, and _Year + 1 adds numerically.
            If Month(Now) = 1 Then
                _Year -= 1
                tYears.RowFilter = String.Format("[DataYear] in ('{0}','{1}')", _Year, _Year + 1)
            Else
                tYears.RowFilter = String.Format("[DataYear] = '{0}'", _Year)
            End If
            tYears.Sort = "DataYear"
            _buildControls = False
            .cbYear.DataSource = tYears
            ' loadSubmissions reads cbYear.SelectedValue, so the year must be selected before the
            ' call.
            .cbYear.SelectedValue = _Year
            loadSubmissions()
            _Year = Year(Now)
            _buildControls = False
            ' Items.Count > 1 only in January. These branches cut the list down to whichever year
            ' loadSubmissions left selected.
            If .cbYear.SelectedValue <> _Year - 1 And .cbYear.Items.Count > 1 Then
                tYears.RowFilter = String.Format("[DataYear] = '{0}'", _Year)
                .cbYear.DataSource = tYears
                .cbYear.SelectedValue = _Year
            ElseIf .cbYear.SelectedValue <> _Year And .cbYear.Items.Count > 1 Then
                tYears.RowFilter = String.Format("[DataYear] = '{0}'", _Year - 1)
                .cbYear.DataSource = tYears
                .cbYear.SelectedValue = _Year - 1
            End If
            _buildControls = True
        End With
        Return loadAttachments()
    End Function
    ''' <summary>
    ''' Picks the survey whose [Date, DateTo) window contains now, binds it to cbSubmission, and
    ''' sets _SubYear, _SubName, _SubID and _SubFolder.
    ''' </summary>
    Friend Function loadSubmissions() As Boolean
        Try
            ' sV starts at 0 and sD at the minimum Date, so "no window matched" shows up as sV = 0
            ' and year 1 below.
            Dim sV As Int16 = Nothing
            Dim sD As Date = Nothing

            With frmMain
                _buildControls = False
                _SubYear = .cbYear.SelectedValue
                ' The distinct projection collapses rows that differ only in attachment columns
                ' into one row per survey.
                Dim tYearDV As New DataView(dsFTP.Tables("dtSubInfo").DefaultView.ToTable(True, vSubCols))
                If Month(Now) = 1 Then
                    tYearDV.RowFilter = String.Format("[DataYear] in ('{0}','{1}')", _SubYear, _SubYear + 1)
                Else
                    tYearDV.RowFilter = String.Format("[DataYear] = '{0}'", _SubYear)
                End If
                Dim i As Int16 = 0
                Dim dV As Date = Now
                _SubName = "Unspecified"
                Dim sVDefault As Integer = -9999
                For i = 0 To tYearDV.Count - 1
                    ' The window is half-open: now equal to DateTo does not match. If several
                    ' windows match, the last one wins.
                    If dV >= tYearDV(i)("Date") And dV < tYearDV(i)("DateTo") Then
                        sV = tYearDV(i)("SurveyNum")
                        sD = tYearDV(i)("Date")
                        _SubName = tYearDV(i)("SurveyName")
                    End If
                Next
                ' When nothing matched, sD is in year 1, the filter finds no rows, and tYearDV(0)
                ' throws; the catch then shows the message and returns False.
                If Not Year(sD) = _SubYear Then
                    _SubYear = Year(sD)
                    .cbYear.SelectedValue = _SubYear
                End If
                ' Single quotes in the name are doubled so the RowFilter string stays valid.
                tYearDV.RowFilter = String.Format("[DataYear] = '{0}' AND [SurveyNum] = {1} AND [SurveyName] = '{2}'", _SubYear, sV, _SubName.Replace("'", "''"))
                .cbSubmission.DataSource = tYearDV
                If Not sV = 0 Then
                    .cbSubmission.SelectedValue = CStr(sV)
                End If
                _SubID = tYearDV(0)("SurveyNum")
                _SubFolder = tYearDV(0)("FolderName")
                _buildControls = True
                Return True
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Unable to get Submission Years!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the current combo box values, so it assumes loadSubmissions has already set cbYear,
    ''' cbSubmission and _SubName. It returns distinct attachment rows sorted by ATC.
    ''' </summary>
    Friend Function loadAttachments() As DataView
        _buildControls = True
        Dim tYearDV As New DataView(dsFTP.Tables("dtSubInfo").DefaultView.ToTable(True, vAtcCols))
        tYearDV.RowFilter = String.Format("[DataYear] = '{0}' AND [SurveyNum] = {1} AND [SurveyName] = '{2}'", frmMain.cbYear.SelectedValue, frmMain.cbSubmission.SelectedValue, _SubName.Replace("'", "''"))
        tYearDV.Sort = "ATC"
        Return tYearDV
    End Function
    ''' <summary>
    ''' Two passes: first the newest subfolder by creation time whose name is longer than 16
    ''' characters, starts with "44" and holds at least one .mdb; then the newest .mdb inside it.
    ''' Returns "" when the root folder or a matching subfolder is missing.
    ''' </summary>
    Friend Function getLatestLurits() As String
        Dim LatestCreationTime As Date = "1999/01/01"
        Dim oDirectory As New DirectoryInfo(_LuritsPath), fDirectory As DirectoryInfo, oFile As FileInfo
        _LuritsDataLatest = ""
        _LuritsPathLatest = ""
        If oDirectory.Exists Then
            Dim oSubDirs() As DirectoryInfo = oDirectory.GetDirectories
            For Each oSubDir As DirectoryInfo In oSubDirs
                fDirectory = oSubDir
                If (fDirectory.Name.Length > 16) And fDirectory.Name.StartsWith("44") Then
                    ' AndAlso skips the file listing for folders no newer than the best found so
                    ' far.
                    If fDirectory.CreationTime > LatestCreationTime AndAlso fDirectory.GetFiles("*.mdb").Length >= 1 Then
                        LatestCreationTime = fDirectory.CreationTime
                        _LuritsPathLatest = fDirectory.FullName
                    End If
                End If
            Next
        End If
        If Not _LuritsPathLatest = "" Then
            oDirectory = New DirectoryInfo(_LuritsPathLatest)
            LatestCreationTime = "1999/01/01"
            For Each oFile In oDirectory.GetFiles("*.mdb")
                If oFile.CreationTime > LatestCreationTime Then
                    LatestCreationTime = oFile.CreationTime
                    _LuritsDataLatest = oFile.FullName
                End If
            Next
        End If
        Return _LuritsDataLatest
    End Function
    ''' <summary>
    ''' Removes #, @, \, / and - and turns the listed E variants into plain E or e; for example
    ''' "Noël-2/3" becomes "Noel23". Strings without any of these come back unchanged.
    ''' </summary>
    Friend Function Illigals(ByVal vString As String) As String
        If vString.Contains("#") Or vString.Contains("Ë") Or vString.Contains("È") Or vString.Contains("ë") Or vString.Contains("è") Or vString.Contains("ê") Or vString.Contains("@") Or vString.Contains("\") Or vString.Contains("/") Or vString.Contains("-") Then
            Return vString.Replace("#", "").Replace("Ë", "E").Replace("ë", "e").Replace("È", "E").Replace("è", "e").Replace("ê", "e").Replace("@", "").Replace("\", "").Replace("/", "").Replace("-", "")
        End If
        Return vString
    End Function
End Module
