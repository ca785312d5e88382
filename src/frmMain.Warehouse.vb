' Runs the unattended check of the Access database named in tbDB. pbCheck_Warehouse loads school,
' learner, educator, attendance, assessment, subject and duplicate data into one DataSet, binds
' its tables to a Crystal report and its subreports, exports a PDF into the omissions folder and
' hands it to sendMail. getInfo is the one query path: it points the shared conn at the chosen
' database, fills the given table, reports whether any rows came back and closes conn on every
' exit. getLatestPatch compares the database's patch version with the first line of a text file
' fetched over HTTP. Messages build up in eMess, which is logged unless it contains "Mail SENT",
' and the form closes itself at the end.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports System.Data.Odbc
Imports ErrorsAndSubmissions.modSQL
Imports Ionic.Zip
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The .mdb test is a substring check, so any path containing ".mdb" passes. The Finally block
    ''' logs and closes the form on every path, so this must be the last work done on this form
    ''' instance.
    ''' </summary>
    Private Sub pbCheck_Warehouse()
        ' These are set from the regex checks below and passed to sendMail. They stay False if the
        ' run stops before the MainQ row is read.
        Dim mailMatched As Boolean = False
        Dim altMailMatched As Boolean = False
        Try
            ' eMess is reassigned here, not appended to, so each run's log starts with the
            ' database path. Later steps append to it, and the Finally block decides whether it is
            ' logged.
            eMess = tbDB.Text & vbNewLine
            If tbDB.Text.Contains(".mdb") Then
                getVals(tbDB.Text)
                If CreateOmissionsFolder(thePath) Then
                    Dim dt_OmissionsQ As New DataSet
                    If Not dt_OmissionsQ Is Nothing Then
                        dt_OmissionsQ.Tables.Clear()
                    End If
                    ' The report and the lookups below find these tables by name, so
                    ' renaming one breaks both.
                    dt_OmissionsQ.Tables.Add("MainQ")
                    dt_OmissionsQ.Tables.Add("SAMSPatchVer")
                    dt_OmissionsQ.Tables.Add("LearnersQ")
                    dt_OmissionsQ.Tables.Add("LearnersQCur")
                    dt_OmissionsQ.Tables.Add("EducatorsQ")
                    dt_OmissionsQ.Tables.Add("SchoolQ")
                    dt_OmissionsQ.Tables.Add("LearnerAttClass")
                    ' Only the two attendance tables get their columns up front. The others take
                    ' their schema from the query that fills them through da.Fill.
                    dt_OmissionsQ.Tables("LearnerAttClass").Columns.Add("ClassId")
                    dt_OmissionsQ.Tables("LearnerAttClass").Columns.Add("Class")
                    dt_OmissionsQ.Tables("LearnerAttClass").Columns.Add("Educator")
                    dt_OmissionsQ.Tables("LearnerAttClass").Columns.Add("WeekID")
                    dt_OmissionsQ.Tables.Add("EduStaffAttWeekly")
                    dt_OmissionsQ.Tables("EduStaffAttWeekly").Columns.Add("WeekID")
                    dt_OmissionsQ.Tables("EduStaffAttWeekly").Columns.Add("Category")
                    dt_OmissionsQ.Tables.Add("SBAQ")
                    dt_OmissionsQ.Tables.Add("DuplicatesWarehouse")
                    dt_OmissionsQ.Tables.Add("DuplicatesSchool")
                    dt_OmissionsQ.Tables.Add("OtherSchoolLearners")

                    If testConnection(tbDB.Text) Then
                        ' This query only confirms that Learner_Info has at least one row, and its
                        ' result is cleared right after. An empty table skips the whole report and
                        ' records "No Learners in Database...".
                        If getInfo("Select Learner_Info.ID from Learner_Info", dt_OmissionsQ.Tables("LearnersQ")) Then
                            ' endDate feeds the SBA query below through Year(endDate).
                            endDate = getSubDate()
                            dt_OmissionsQ.Tables("LearnersQ").Clear()
                            Dim dt_SubjectsQTeach As New DataTable
                            Dim dt_SubjectsQCodes As New DataTable
                            If getInfo(spMainQ, dt_OmissionsQ.Tables("MainQ")) Then
                                ' Row 0 exists here because getInfo returns True only when the
                                ' fill produced rows. Only the first MainQ row is ever read.
                                IndepSchool = dt_OmissionsQ.Tables("MainQ").Rows(0)("IndependentSchool")
                                SpecSchool = dt_OmissionsQ.Tables("MainQ").Rows(0)("SpecialSchool")
                                theMail = dt_OmissionsQ.Tables("MainQ").Rows(0)("EMail").ToString.Replace(" ", "")
                                ' Failures in either lookup are ignored, leaving theTrainMail and
                                ' theCMail with whatever they held before. Semicolon-separated
                                ' address lists become comma-separated.
                                Try
                                    theTrainMail = Replace(getTrainMail(dt_OmissionsQ.Tables("MainQ").Rows(0)("EmisNumber").ToString.Replace(" ", "")), ";", ",")
                                    theCMail = Replace(getCMail(dt_OmissionsQ.Tables("MainQ").Rows(0)("EmisNumber").ToString.Replace(" ", "")), ";", ",")
                                Catch
                                End Try
                                Try
                                    ' theMailAlt is left unchanged when the column is DBNull or
                                    ' absent (the Catch swallows the lookup error), so it can keep
                                    ' a value set earlier.
                                    If Not IsDBNull(dt_OmissionsQ.Tables("MainQ").Rows(0)("EMailAlt")) Then
                                        theMailAlt = dt_OmissionsQ.Tables("MainQ").Rows(0)("EMailAlt").ToString.Replace(" ", "")
                                    End If
                                Catch
                                End Try
                                mailMatched = Regex.IsMatch(theMail, "^(([A-Za-z0-9]+_+)|([A-Za-z0-9]+\-+)|([A-Za-z0-9]+\.+)|([A-Za-z0-9]+\++))*[A-Za-z0-9]+@((\w+\-+)|(\w+\.))*\w{1,63}\.[a-zA-Z]{2,6}$")
                                altMailMatched = Regex.IsMatch(theMailAlt, "^(([A-Za-z0-9]+_+)|([A-Za-z0-9]+\-+)|([A-Za-z0-9]+\.+)|([A-Za-z0-9]+\++))*[A-Za-z0-9]+@((\w+\-+)|(\w+\.))*\w{1,63}\.[a-zA-Z]{2,6}$")
                                ' Return values are ignored from here on. A failed query leaves
                                ' its table as it was, which here is empty, and with AtEMIS set
                                ' getInfo appends the error to eMess.
                                getInfo(spLearnersQ(SpecSchool), dt_OmissionsQ.Tables("LearnersQ"))
                                getInfo(spLearnersQCur(SpecSchool), dt_OmissionsQ.Tables("LearnersQCur"))
                                getInfo(spSAMSPatchVer, dt_OmissionsQ.Tables("SAMSPatchVer"))
                                Dim latestPatch As String = ""
                                If dt_OmissionsQ.Tables("SAMSPatchVer").Rows.Count > 0 Then
                                    ' Only the first patch row is compared. An empty result means
                                    ' either that the versions match or that the lookup failed;
                                    ' both clear the table, so the patch subreport shows nothing.
                                    ' Otherwise the newer version is written to LatestPatch, which
                                    ' must already be one of the query's columns.
                                    latestPatch = getLatestPatch(CStr(dt_OmissionsQ.Tables("SAMSPatchVer").Rows(0)("Patch_Ver")))
                                    If latestPatch = "" Then
                                        dt_OmissionsQ.Tables("SAMSPatchVer").Rows.Clear()
                                    Else
                                        dt_OmissionsQ.Tables("SAMSPatchVer").Rows(0)("LatestPatch") = latestPatch
                                    End If
                                End If
                                getInfo(spEducatorsQ, dt_OmissionsQ.Tables("EducatorsQ"))
                                getInfo(spSchoolQ(checkColumns("General_Info", "EmisOfficer"), getLangSubs, SpecSchool), dt_OmissionsQ.Tables("SchoolQ"))
                                checkAttendance(dt_OmissionsQ.Tables("EduStaffAttWeekly"), dt_OmissionsQ.Tables("LearnerAttClass"), False, False)
                                ' The year is passed as a string and bound by position as the
                                ' command's only parameter, since OleDb ignores parameter names.
                                getInfo(spSBAQ(False), dt_OmissionsQ.Tables("SBAQ"), , Year(endDate))
                                ' Special and independent schools get an empty SubjectsQ with five
                                ' columns, so the report still finds a table by that name. Other
                                ' schools get the table findSub builds from the teaching data and
                                ' the Crosscodes lookup (inCross True).
                                If Not SpecSchool And Not IndepSchool Then
                                    getInfo(spSubjectsQ1, dt_SubjectsQTeach)
                                    getInfo(spSubjectCodes, dt_SubjectsQCodes, True)
                                    dt_OmissionsQ.Tables.Add(findSub(dt_SubjectsQTeach, dt_SubjectsQCodes, False))
                                Else
                                    dt_OmissionsQ.Tables.Add("SubjectsQ")
                                    dt_OmissionsQ.Tables("SubjectsQ").Columns.Add("Grade")
                                    dt_OmissionsQ.Tables("SubjectsQ").Columns.Add("SubjectCode")
                                    dt_OmissionsQ.Tables("SubjectsQ").Columns.Add("Subject")
                                    dt_OmissionsQ.Tables("SubjectsQ").Columns.Add("Learners")
                                    dt_OmissionsQ.Tables("SubjectsQ").Columns.Add("Problem")
                                End If
                                ' A non-zero count starts the duplicate matching. Otherwise
                                ' addEmptyDuplicates supplies the tables the report binds.
                                If getDuplicates(dt_OmissionsQ.Tables("DuplicatesWarehouse"), "") > 0 Then
                                    Dim pk(0) As DataColumn ' To find the duplicates efficeintly!
                                    pk(0) = dt_OmissionsQ.Tables("DuplicatesWarehouse").Columns("IDNo")
                                    ' Keying on IDNo lets Rows.Find look up each school learner
                                    ' directly instead of scanning. If two warehouse rows share an
                                    ' IDNo, setting the key throws and the outer Catch records the
                                    ' message.
                                    dt_OmissionsQ.Tables("DuplicatesWarehouse").PrimaryKey = pk
                                    getInfo(spLID, dt_OmissionsQ.Tables("DuplicatesSchool"))
                                    ' Clone copies schema only, so DuplicatesLearners starts empty
                                    ' with the spLID columns. That query must therefore supply the
                                    ' O-prefixed columns written below.
                                    Dim dt_DupsL As DataTable = dt_OmissionsQ.Tables("DuplicatesSchool").Clone
                                    dt_DupsL.TableName = "DuplicatesLearners"
                                    dt_OmissionsQ.Tables.Add(dt_DupsL)
                                    Dim key(0) As Object
                                    ' This starts as the placeholder '' and becomes a quoted,
                                    ' comma-separated list. For example, matches on IDs 123 and
                                    ' 456 give '123','456'; with no match the placeholder stays.
                                    duplicateIDs = "''"
                                    For Each theRows As DataRow In dt_OmissionsQ.Tables("DuplicatesSchool").Rows
                                        Dim findr As DataRow
                                        key(0) = theRows("IDNo")
                                        findr = dt_OmissionsQ.Tables("DuplicatesWarehouse").Rows.Find(key)
                                        If Not findr Is Nothing Then
                                            dt_OmissionsQ.Tables("DuplicatesLearners").ImportRow(theRows)
                                            If Not duplicateIDs = "''" Then
                                                duplicateIDs = String.Format("{0},'{1}'", duplicateIDs, findr("IDNo"))
                                            Else
                                                duplicateIDs = String.Format("'{0}'", findr("IDNo"))
                                            End If
                                        End If
                                    Next

                                    If getDuplicates(dt_OmissionsQ.Tables("OtherSchoolLearners"), CStr(dt_OmissionsQ.Tables("MainQ").Rows(0)("EmisNumber"))) > 0 Then
                                        Dim dtDL As DataTable = dt_OmissionsQ.Tables("DuplicatesLearners").Clone
                                        ' For each duplicate learner, the first matching
                                        ' OtherSchoolLearners row overwrites the O-columns in
                                        ' place, and each further match is copied into dtDL. The
                                        ' inner loop exits at the first non-matching row after a
                                        ' match, so only one run of adjacent matches is collected.
                                        ' With OIDNo values A, A, B, A, the fourth row is never
                                        ' reached.
                                        For Each thRows As DataRow In dt_OmissionsQ.Tables("DuplicatesLearners").Rows
                                            Dim isChanged As Boolean = False
                                            For Each otRow As DataRow In dt_OmissionsQ.Tables("OtherSchoolLearners").Rows
                                                If thRows("IDNo") = otRow("OIDNo") And isChanged = False Then
                                                    isChanged = True
                                                    thRows("OSchoolName") = otRow("OSchoolName")
                                                    thRows("OTel") = otRow("OTel")
                                                    thRows("OFName") = otRow("OFName")
                                                    thRows("OSName") = otRow("OSName")
                                                    thRows("OIDNo") = otRow("OIDNo")
                                                    thRows("ORegDate") = otRow("ORegDate")
                                                    thRows("OImportYear") = otRow("OImportYear")
                                                    thRows("OImportMonth") = otRow("OImportMonth")
                                                    thRows("OImportDate") = otRow("OImportDate")
                                                ElseIf thRows("IDNo") = otRow("OIDNo") And isChanged = True Then
                                                    ' Values are given by position, so the column order
                                                    ' of DuplicatesLearners must be exactly these
                                                    ' sixteen.
                                                    dtDL.Rows.Add(thRows("AccessionNo"), thRows("FName"), thRows("SName"), thRows("IDNo"), thRows("RegDate"), thRows("Grade"), thRows("EmisCode"), otRow("OSchoolName"), otRow("OTel"), otRow("OFName"), otRow("OSName"), otRow("OIDNo"), otRow("ORegDate"), otRow("OImportYear"), otRow("OImportMonth"), otRow("OImportDate"))
                                                ElseIf isChanged = True Then
                                                    Exit For
                                                End If
                                            Next
                                        Next
                                        ' Extra rows go into dtDL first and are appended only now,
                                        ' because adding to DuplicatesLearners while enumerating
                                        ' its Rows would throw.
                                        For Each theRow As DataRow In dtDL.Rows
                                            dt_OmissionsQ.Tables("DuplicatesLearners").Rows.Add(theRow("AccessionNo"), theRow("FName"), theRow("SName"), theRow("IDNo"), theRow("RegDate"), theRow("Grade"), theRow("EmisCode"), theRow("OSchoolName"), theRow("OTel"), theRow("OFName"), theRow("OSName"), theRow("OIDNo"), theRow("ORegDate"), theRow("OImportYear"), theRow("OImportMonth"), theRow("OImportDate"))
                                        Next
                                    End If
                                Else
                                    addEmptyDuplicates(dt_OmissionsQ, False)
                                End If
                                Dim theReport As New ErrorsAndOmissions
                                ' Each named subreport is bound to its own table. Clearing
                                ' DataSourceConnections first drops the connections stored in the
                                ' report, so the subreport reads the supplied table.
                                theReport.Subreports.Item("Sub1LearnersCur.rpt").DataSourceConnections.Clear()
                                theReport.Subreports.Item("Sub1LearnersCur.rpt").SetDataSource(dt_OmissionsQ.Tables("LearnersQCur"))

                                theReport.Subreports.Item("Sub6SBA.rpt").DataSourceConnections.Clear()
                                theReport.Subreports.Item("Sub6SBA.rpt").SetDataSource(dt_OmissionsQ.Tables("SBAQ"))

                                theReport.Subreports.Item("Sub7Duplicates.rpt").DataSourceConnections.Clear()
                                theReport.Subreports.Item("Sub7Duplicates.rpt").SetDataSource(dt_OmissionsQ.Tables("DuplicatesLearners"))

                                theReport.Subreports.Item("Sub0_PatchV.rpt").DataSourceConnections.Clear()
                                theReport.Subreports.Item("Sub0_PatchV.rpt").SetDataSource(dt_OmissionsQ.Tables("SAMSPatchVer"))

                                theReport.Subreports.Item("Sub8AttendancePC.rpt").DataSourceConnections.Clear()
                                theReport.Subreports.Item("Sub8AttendancePC.rpt").SetDataSource(dt_OmissionsQ.Tables("LearnerAttClass"))

                                theReport.Subreports.Item("Sub9AttendanceES.rpt").SetDataSource(dt_OmissionsQ.Tables("EduStaffAttWeekly"))

                                ' The main report takes the whole DataSet and finds its tables by
                                ' the names added above.
                                theReport.SetDataSource(dt_OmissionsQ)
                                ' For example, version 2.1.40 gives "v2.1.40"; the revision number
                                ' is left out.
                                theReport.SummaryInfo.ReportComments = "v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                                Dim thePara As New CrystalDecisions.Shared.ParameterDiscreteValue
                                thePara.Value = ""

                                theReport.ParameterFields("DigiSign").CurrentValues.Add(thePara)
                                ' The PDF is written into eoFolder under thePath and named after
                                ' the database, with .mdb replaced by .pdf, so school.mdb gives
                                ' school.pdf. The same path goes to sendMail along with the two
                                ' address check results.
                                theReport.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, thePath & IO.Path.DirectorySeparatorChar & eoFolder & IO.Path.DirectorySeparatorChar & theDB.Replace(".mdb", ".pdf"))

                                sendMail(thePath & IO.Path.DirectorySeparatorChar & eoFolder & IO.Path.DirectorySeparatorChar & theDB.Replace(".mdb", ".pdf"), mailMatched, altMailMatched)

                            End If
                        Else
                            eMess &= "No Learners in Database..." & vbNewLine
                        End If
                    End If

                End If
                ' This is reached whenever the .mdb check passed, whether or not the folder,
                ' connection or learner checks did, unless an exception was thrown first. NZP is
                ' the database path with .zip in place of .mdb.
                Dim theZip As New Zipper
                theZip.DBP = tbDB.Text
                theZip.NZP = tbDB.Text.Replace(".mdb", ".zip")
                theZip.ZipIt()
            Else
                eMess &= "Not a valid MDB file" & vbNewLine
            End If
        Catch ex As Exception
            eMess &= ex.Message & vbNewLine
        Finally
            ' A run whose messages include "Mail SENT" is not logged. Any other run, even one with
            ' only the path line, goes to the error log.
            If Not eMess.Contains("Mail SENT") Then
                WriteErrorLog(eMess)
            End If
            ' The form closes and disposes itself after each run, so nothing on it may be used
            ' once this method returns.
            Me.Close()
            Me.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first line of the remote file, with a 15-second timeout, and compares it to
    ''' dbVer ignoring case and spaces. "V 20.1" against "v20.1" returns an empty string, while
    ''' against "V20.2" it returns "v20.2". A match and any error both return an empty string, so
    ''' callers cannot tell them apart.
    ''' </summary>
    Private Function getLatestPatch(ByVal dbVer As String) As String
        Try
            Dim sUrl As String = "http://portal.example/EMISPortal/SASAMS.txt"
            Dim theReq As HttpWebRequest = WebRequest.Create(sUrl)
            theReq.Timeout = 15000
            ' An empty response makes ReadLine return Nothing; the ToLower call then throws, and
            ' the Catch returns an empty string.
            Dim resp As HttpWebResponse = theReq.GetResponse

            Dim theStr As Stream = resp.GetResponseStream
            Dim theVer As String = ""
            Using theReader As New StreamReader(theStr)
                theVer = theReader.ReadLine
            End Using
            If dbVer.ToLower.Replace(" ", "") <> theVer.ToLower.Replace(" ", "") Then
                Return theVer.ToLower.Replace(" ", "")
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Fills dt from query c and returns True only when at least one row arrives. inCross selects
    ''' Crosscodes.mdb in the data directory; otherwise validating chooses between the tbDB database
    ''' and _LuritsDataLatest, both opened with vPwd. If the connection fails to open, dt keeps its
    ''' old rows because Clear has not run yet.
    ''' </summary>
    Public Function getInfo(ByVal c As String, ByRef dt As DataTable, Optional inCross As Boolean = False, Optional Yr As String = Nothing, Optional validating As Boolean = False) As Boolean
        Try
            Dim cmd As New OleDbCommand
            Dim da As New OleDbDataAdapter
            If inCross Then
                ' ConnectionString can only be changed while conn is closed. The Finally below
                ' closes it after every call, which lets each call retarget it.
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DATADIRECTORY|\Crosscodes.mdb;User Id=admin;"
            Else
                If Not validating Then
                    conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Me.tbDB.Text & ";Jet OLEDB:Database Password=" & vPwd & ";"
                Else
                    conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & _LuritsDataLatest & ";Jet OLEDB:Database Password=" & vPwd & ";"
                End If
            End If
            cmd.CommandType = CommandType.Text
            If Not Yr Is Nothing Then
                ' This is the only parameter ever bound, so a query using it needs exactly one
                ' positional placeholder.
                cmd.Parameters.Add("@Yr", OleDbType.VarChar).Value = Yr
            End If
            cmd.Connection = conn
            If conn.State = ConnectionState.Closed Then
                conn.Open()
            End If

            cmd.CommandText = c
            da.SelectCommand = cmd
            ' Fill appends rows to a table without a primary key, so the clear stops one call's
            ' rows from mixing with the last call's.
            dt.Clear()
            da.Fill(dt)

            If (dt.Rows.Count > 0) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' With AtEMIS set, the error goes to eMess for the log, and no message box waits for a
            ' click during an unattended run.
            If AtEMIS Then
                eMess &= "getInfo - " & ex.Message & vbNewLine
            Else
                MessageBox.Show("Error Number: " & Err.Number.ToString & " getInfo()" & vbNewLine & _
                "Description: " & Err.Description, "The Err Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
                status("Error Occured While Retreiving Information...", 0, False)
                EP1.SetError(tbDB, "")
            End If
            Return False
        Finally
            ' This runs after the return value is fixed, so callers get their result with conn
            ' already closed. Each later getInfo call reopens it.
            conn.Close()
        End Try
    End Function


End Class
