Imports System.IO
Imports System.Net

Public Class FTP

#Region "Download Submission Info"

    ''' <summary>
    ''' Detects from the machine's IPv4 addresses which FTP host and user the later transfers use,
    ''' writing them into the shared host and username fields; GetFile, UploadFileFTP and
    ''' UploadedFileFTPCheck all read those fields, so this runs first.
    ''' </summary>
    Friend Function GetFTPSettings(ByVal bw As System.ComponentModel.BackgroundWorker _
                                   , ByVal e As System.ComponentModel.DoWorkEventArgs _
                                    , Optional ByVal useAlt As Boolean = False _
                                    ) As Boolean

        Try

            bw.ReportProgress(0, "Checking IP Settings...")

            ' Defaults apply when no local address matches a listed prefix and useAlt is off.
            host = _FTPIP
            username = _FTPUser

            Dim a As String = ""

            Dim strHostName As String
            Dim ipEntry As System.Net.IPHostEntry

            strHostName = System.Net.Dns.GetHostName()
            ipEntry = System.Net.Dns.GetHostEntry(strHostName)

            ' Every address the local host name resolves to is checked in turn, so a machine with
            ' several adapters is judged by the first one that matches.
            For Each ipa As System.Net.IPAddress In ipEntry.AddressList

                ' Only IPv4 addresses are tested; IPv6 entries are skipped, so a machine with only
                ' IPv6 addresses keeps the defaults.
                If ipa.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                    a = ipa.ToString()

                    'if the ip address is in the given range
                    If a.Contains("10.225.98.") Or
                       a.Contains("10.225.97.") Or
                       a.Contains("10.224.53.") Or
                       a.Contains("10.224.43.") Or
                       a.Contains("10.225.96.") Or
                       a.Contains("10.226.128.") Or
                       a.Contains("10.226.17.") Or
                       a.Contains("10.228.12.") Or
                       a.Contains("10.227.128.") Or
                       a.Contains("10.224.8.") Or
                       a.Contains("10.225.99.") Then
                        'then it is the Internal IP address 
                        host = _FTPIPInternal
                        MessageBox.Show("NOTE: If you are not currently working on the Government Network your submission will fail!", _
                                        "Local Settings Applied" & vbCrLf & vbCrLf, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Leaving the loop stops later addresses from changing host away from the
                        ' internal one.
                        Exit For
                    Else
                        'otherwise it would be the external IP / VPN conection
                        If useAlt Then
                            ' Alternative host and user are applied for each non-matching address.
                            ' A later matching address then replaces host but leaves username as
                            ' set here.
                            host = _FTPIPALG
                            username = _FTPUserALG
                        End If

                    End If

                End If

            Next

            ' True means the settings were resolved, matched or not; False only comes from a
            ' cancelled error.
            Return True

        Catch ex As Exception
            ' Retry calls this method again with the same useAlt, so a repeated failure asks the
            ' user again each time.
            If MessageBox.Show("Make Sure you're Internet Connection is set up" & vbCrLf & vbCrLf & ex.Message, "Error Retrieving IP Info!", _
                            MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Retry Then
                bw.ReportProgress(0, "Retrying: Checking IP Settings...")
                Return GetFTPSettings(bw, e, useAlt)
            Else
                ' Clearing _CheckedFTP records that the settings check did not complete.
                _CheckedFTP = False
                bw.ReportProgress(1, "Unable to get IP Settings...")
                Return False
            End If


        End Try

    End Function

    ''' <summary>
    ''' Downloads subFile from host into subFileFolder and records its local write time in
    ''' _FileChanged. Returns False after a user cancel or when an upgrade is required.
    ''' </summary>
    Friend Function GetFile(ByVal bw As System.ComponentModel.BackgroundWorker _
                            , ByVal e As System.ComponentModel.DoWorkEventArgs _
                            , Optional ByVal withProxy As Boolean = False _
                            ) As Boolean

        If Not AtALTATEC Then
            bw.ReportProgress(0, "Getting Submission Information...")
        End If

        Dim reqFTP As System.Net.FtpWebRequest
        Dim outputStream As IO.FileStream = Nothing
        Dim response As System.Net.FtpWebResponse = Nothing

        Try
            ' The local path is built by plain concatenation, so subFileFolder must already end
            ' with a separator. CreateDirectory does nothing if the folder exists.
            Directory.CreateDirectory(subFileFolder)
            outputStream = New IO.FileStream(subFileFolder & subFile, FileMode.Create)

            ' The remote path is host, a slash, then subFile, so host must be a full ftp URI
            ' without a trailing slash.
            reqFTP = WebRequest.Create(New Uri(String.Format("{0}/{1}", host, subFile)))
            reqFTP.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
            reqFTP.Credentials = New System.Net.NetworkCredential(username, _FTPPass)
            ' KeepAlive off closes the control connection after this request instead of pooling
            ' it.
            reqFTP.KeepAlive = False
            If _Proxy Then
                reqFTP.Proxy = New System.Net.WebProxy(_Prox, _ProxPort, _ProxBypass, New System.Net.NetworkCredential(_ProxUser, _ProxPass))
            Else
                reqFTP.Proxy = Nothing
            End If
            reqFTP.UsePassive = _FTPPassive

            response = reqFTP.GetResponse()
            Using ftpStream As IO.Stream = response.GetResponseStream()

                Dim buffer As Byte() = New Byte(_bufferSize - 1) {}

                ' Read returns 0 only at end of stream, which ends the copy loop. Each pass writes
                ' just the bytesRead bytes actually filled.
                Dim bytesRead As Integer = ftpStream.Read(buffer, 0, _bufferSize)

                While (bytesRead > 0)
                    outputStream.Write(buffer, 0, bytesRead)

                    bytesRead = ftpStream.Read(buffer, 0, _bufferSize)
                End While

                ftpStream.Close()
            End Using

            ' The output file is closed here so FileInfo below sees the finished write time.
            outputStream.Close()
            outputStream.Dispose()

            response.Close()

            Dim neededFile As New IO.FileInfo(subFileFolder & subFile)

            ' Callers compare _FileChanged to see whether the submission details changed.
            _FileChanged = neededFile.LastWriteTime

            Return True

        Catch ex As Exception
            ' The retries below open the local file again, so this one lets it go first.
            If outputStream IsNot Nothing Then outputStream.Close()
            ' A passive-mode failure switches _FTPPassive off for good. Later uploads and size
            ' checks in this class then also use active mode, and the retry goes through the full
            ' download again.
            If (ex.Message.ToLower.Contains("passive mode") And _FTPPassive) Then
                bw.ReportProgress(0, "Retrying: Getting Submission Information Non Passive Mode...")
                _FTPPassive = False
                Return GetFile(bw, e, withProxy)
            End If

            ' A missing file of this particular name is treated as needing a newer program, not as
            ' a network error, so no retry is offered.
            If (ex.Message.ToLower.Contains("file unavailable") And subFile = "ATCWR.txt") Then
                MessageBox.Show("You need to Download the latest version of the Errors, Omissions and Submissions Utility from the ALTATEC School Portal to submit", "Update Required - EOS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bw.ReportProgress(1, "Errors Omissions Submisions Utility Upgrade Required...")
                ' The fixed placeholder date in _FileChanged marks that no submission details were
                ' downloaded.
                _FileChanged = "1999/01/01"
                Return False
            End If


            If MessageBox.Show("Unable to get submission details: " & vbCrLf & vbCrLf & ex.Message, "Error Retrieving Submission Info!", _
                            MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Retry Then
                bw.ReportProgress(0, "Retrying: Getting Submission Information...")
                ' The retry passes only bw and e, so withProxy falls back to its default of False.
                Return GetFile(bw, e)
            Else
                bw.ReportProgress(1, "Unable to get Submission Information...")
                _FileChanged = "1999/01/01"
                Return False

            End If

        Finally
            ' Cleanup runs after every path, including returns from recursive retries. Close on an
            ' already closed stream, or on a Nothing stream or response when the failure came
            ' early, raises an exception that is swallowed here.
            Try
                outputStream.Close()
                outputStream.Dispose()

                response.Close()
            Catch
            End Try
        End Try

    End Function

#End Region

#Region "Upload Submission"

    ''' <summary>
    ''' Checks the zip against _maxZIP, uploads it under host/Data{_SubYear}/{_SubFolder}/, then
    ''' confirms the server's copy has the same byte count. Returns False on oversize, cancel, a
    ''' blocking proxy or a declined retry.
    ''' </summary>
    Friend Function UploadFileFTP(ByVal zippedFile As String _
                                  , ByRef bw As System.ComponentModel.BackgroundWorker _
                                  , ByVal e As System.ComponentModel.DoWorkEventArgs _
                                  ) As Boolean

        Dim zipInfo As New FileInfo(zippedFile)

        ' _ZipSize is shared with UploadedFileFTPCheck, which compares it with the server's
        ' reported size, so it must be set before that check.
        _ZipSize = zipInfo.Length

        bw.ReportProgress(0, "Checking Submission Size")

        If _ZipSize > _maxZIP Then
            bw.ReportProgress(0, "Submission Files too Big!")

            ' Sizes are shown in whole MB: 15,728,640 bytes gives 15,728,640 / 1,048,576 = 15.
            ' CInt rounds, so 1.6 MB shows as 2.
            MessageBox.Show(String.Format("The Size of the Submission ({0}MB) is larger than the Maximum allowed {1}MB." & vbCrLf & vbCrLf & "Please try to submit smaller sized files.", CInt(_ZipSize / (1024 * 1024)), CInt(_maxZIP / (1024 * 1024))) _
                    , "Submission Size to Big", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Try
                ' An oversize zip is removed so it is not left behind. A failed delete does not
                ' change the False result.
                zipInfo.Delete()
            Catch
                'if you can't delete it then just ignore it
            End Try

            Return False
        End If

        Dim buffer(_bufferSize - 1) As Byte

        ' For example, _SubYear 2024, _SubFolder "S1" and file "a.zip" give
        ' host/Data2024/S1/a.zip.
        Dim subFTPFile As String = String.Format("{0}/Data{1}/{2}/{3}", host, _SubYear, _SubFolder, zipInfo.Name)

        ' Create FtpWebRequest object
        Dim reqFTP As System.Net.FtpWebRequest = WebRequest.Create(New Uri(subFTPFile))

        ' Set Credentials and Options on FtpWebRequest object
        reqFTP.Credentials = New Net.NetworkCredential(username, _FTPPass)
        reqFTP.KeepAlive = False
        ' Upload and size check share this connection group name. Abort in the Finally blocks ends
        ' the request.
        reqFTP.ConnectionGroupName = "EMISFTP"
        ' If Proxy Settings are used put the necessary info in here
        If _Proxy Then
            reqFTP.Proxy = New Net.WebProxy(_Prox, _ProxPort, _ProxBypass, New Net.NetworkCredential(_ProxUser, _ProxPass))
        Else
            reqFTP.Proxy = Nothing
        End If
        ' FtpWebRequest.Timeout is in milliseconds, so _FTPTimeout of 300 gives 30,000 ms, or 30
        ' seconds.
        reqFTP.Timeout = _FTPTimeout * 100
        reqFTP.Method = System.Net.WebRequestMethods.Ftp.UploadFile
        reqFTP.UseBinary = True
        ' ContentLength is the full file size, known ahead because the whole zip is sent.
        reqFTP.ContentLength = _ZipSize
        reqFTP.UsePassive = _FTPPassive

        bw.ReportProgress(0, "Opening Upload Stream (Passive:" & _FTPPassive.ToString & ")...")
        ' The file is opened before the Try, so a missing or locked zip throws straight to the
        ' caller with no retry prompt.
        Dim fs As FileStream = zipInfo.OpenRead()

        Try

            Dim strm As Stream = reqFTP.GetRequestStream()
            Dim contentLen As Integer = fs.Read(buffer, 0, _bufferSize)

            ' A cancel request is checked between chunks, so it stops the upload after at most one
            ' more buffer is written.
            Do While contentLen <> 0 And Not (bw.CancellationPending)
                strm.Write(buffer, 0, contentLen)
                contentLen = fs.Read(buffer, 0, _bufferSize)
                bw.ReportProgress(contentLen, "Uploading...")
            Loop

            strm.Close()
            strm.Dispose()
            fs.Close()
            fs.Dispose()

            ' The size check runs only after a complete upload. A cancelled upload returns False
            ' without contacting the server again.
            If Not (bw.CancellationPending) Then
                bw.ReportProgress(0, "Checking Submitted File")
                Return UploadedFileFTPCheck(subFTPFile)
            Else
                bw.ReportProgress(0, "Cancelling Submission")
                Return False
            End If

        Catch ex As Exception
            ' This message text comes from FtpWebRequest when an HTTP proxy is set. Retrying
            ' cannot help, so the user is told to bypass the proxy.
            If ex.Message.ToLower.Contains("not supported when using http proxy") Then
                MessageBox.Show(String.Format("Error: '{0}' ", ex.Message) _
                                & vbCrLf & vbCrLf _
                                & String.Format("Please contact your IT Technician or Service Provider to configure your Proxy Server to bypass '{0}' or Submit using an Alternative Internet Connection.", host) _
                                , "FTP File Upload Blocked by your HTTP Proxy Server", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            ElseIf ex.Message.ToLower.Contains("passive mode") And _FTPPassive Then
                '"Could not connect to the remote server because a non passive connection was unsuccessful."
                bw.ReportProgress(0, "Retrying: Opening Upload Stream Non Passive Mode...")
                ' As in GetFile, the switch to active mode persists for later requests before the
                ' whole upload restarts.
                _FTPPassive = False
                Return UploadFileFTP(zippedFile, bw, e)
            ElseIf MessageBox.Show(ex.Message, "Upload Error: Nothing Uploaded", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Retry Then
                bw.ReportProgress(0, "Retrying Upload...")
                ' A user retry starts from the size check again with the same zip file.
                Return UploadFileFTP(zippedFile, bw, e)
            Else
                bw.ReportProgress(0, "Error During Upload!")
                Return False
            End If

        Finally

            ' Closing fs again and aborting the request releases the file and connection on every
            ' path. Errors from an already closed stream are ignored.
            Try
                fs.Close()
                reqFTP.Abort()
            Catch
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Asks the server for the uploaded file's size and returns True only when it equals _ZipSize,
    ''' so it depends on UploadFileFTP having set that field.
    ''' </summary>
    Private Function UploadedFileFTPCheck(ByVal subFTPFile As String) As Boolean

        Dim response As System.Net.FtpWebResponse

        Dim reqFTP As System.Net.FtpWebRequest = WebRequest.Create(New Uri(subFTPFile))
        reqFTP.Credentials = New System.Net.NetworkCredential(username, _FTPPass)
        reqFTP.KeepAlive = False
        reqFTP.ConnectionGroupName = "EMISFTP"
        reqFTP.UsePassive = _FTPPassive
        If _Proxy Then
            reqFTP.Proxy = New System.Net.WebProxy(_Prox, _ProxPort, _ProxBypass, New System.Net.NetworkCredential(_ProxUser, _ProxPass))
        Else
            reqFTP.Proxy = Nothing
        End If
        reqFTP.Timeout = _FTPTimeout * 100
        ' GetFileSize returns no body; the size arrives in the response's ContentLength.
        reqFTP.Method = System.Net.WebRequestMethods.Ftp.GetFileSize

        Try
            response = reqFTP.GetResponse()
            ' A partial upload gives a smaller remote size and so returns False, with no message
            ' shown.
            Return (response.ContentLength = _ZipSize)
        Catch ex As Exception
            If ex.Message.ToLower.Contains("not supported when using http proxy") Then
                MessageBox.Show(String.Format("Error: '{0}' ", ex.Message) _
                                & vbCrLf & vbCrLf _
                                & String.Format("Please contact your IT Technician or Service Provider to configure your Proxy Server to bypass '{0}' or Submit using an Alternative Internet Connection.", host) _
                                , "FTP File Upload Blocked by your HTTP Proxy Server", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            Else
                MessageBox.Show(String.Format("Error: '{0}' ", ex.Message) _
                                & vbCrLf & vbCrLf _
                                & "An Error Occured while checking your Submitted File!" & vbCrLf & vbCrLf _
                                   & "Please try to Resubmit." _
                                , "Submitted File Check Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False

            End If

        Finally

            Try
                ' response stays Nothing when GetResponse throws, so Close then raises an
                ' exception that the empty Catch absorbs.
                response.Close()
                reqFTP.Abort()
            Catch
            End Try

        End Try


    End Function

#End Region

End Class
