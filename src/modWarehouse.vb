Imports Ionic.Zip
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security


''' <summary>
''' Holds shared state and helpers for the Errors and Omissions run. getVals fills the path, school
''' and period fields, CreateOmissionsFolder prepares the folder that WriteErrorLog writes into, and
''' sendMail mails a report using the recipient fields. Status and failures collect as text in eMess
''' rather than being thrown.
''' </summary>
Module modWarehouse

    ''' <summary>
    ''' Name of the subfolder under thePath that holds the reports, Desktop.ini and Errors.txt.
    ''' </summary>
    Friend eoFolder As String = "OmissionReports"
    ''' <summary>
    ''' Chooses how testConnection reports a failure: appended to eMess when True, shown in a
    ''' message box when False.
    ''' </summary>
    Friend AtEMIS As Boolean = False

    ''' <summary>
    ''' Accumulates messages from the methods here and is never cleared in this module, so text from
    ''' earlier calls stays at the front.
    ''' </summary>
    Friend eMess As String = ""
    Friend thePath As String = ""

    Friend theDB As String = ""
    Friend theYear As String = ""
    Friend theMonth As String = ""
    Friend theMonthNum As String = ""
    Friend theMail As String = ""
    Friend theMailAlt As String = ""
    Friend theTrainMail As String = ""
    Friend theCMail As String = ""

    ''' <summary>
    ''' Derived from the database file name in getVals and used as the display name of the school
    ''' recipients in sendMail.
    ''' </summary>
    Friend theSchool As String = ""

    Friend IndepSchool As Boolean = False
    Friend SpecSchool As Boolean = False
    Friend ECDCenter As Boolean = False
    ''' <summary>
    ''' Set once, when the module is first used, to the time getSubDate returns then; it does not
    ''' advance afterwards.
    ''' </summary>
    Friend endDate As Date = getSubDate()
    ''' <summary>
    ''' Database password appended to the Jet connection string in testConnection.
    ''' </summary>
    Friend vPwd As String = ""
    Friend _signed As Boolean = False

    ''' <summary>
    ''' Splits pth into folder and file name, derives the school name, then reads the import year
    ''' and month from the registry. Any failure returns False instead of throwing.
    ''' </summary>
    Friend Function getVals(ByVal pth As String) As Boolean
        Try

            'Fetch Folder info
            thePath = pth.Substring(0, pth.LastIndexOf(IO.Path.DirectorySeparatorChar))
            ' Takes everything after the last separator: for pth = "C:\SAMS\Greenwood 400123.mdb",
            ' thePath becomes "C:\SAMS" and theDB "Greenwood 400123.mdb". A pth with no separator
            ' makes LastIndexOf return -1, so the Substring above throws and control goes to the
            ' Catch.
            theDB = pth.Substring(pth.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, pth.Length - pth.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)
            ' Keeps the text before the character that precedes the first "4". In "Greenwood
            ' 400123.mdb" the "4" is at index 10, so Substring(0, 9) gives "Greenwood". With no
            ' "4", or a "4" at index 0, the length is negative and the Catch returns False.
            theSchool = theDB.Substring(0, theDB.IndexOf("4") - 1)

            'Fetch Year and Month values from the Registry ----------------------

            Dim rKey As Microsoft.Win32.RegistryKey =
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\EMISWarehouse\ErrorsOmissions", False)
            If Not rKey Is Nothing Then

                theYear = rKey.GetValue("Year")
                theMonthNum = rKey.GetValue("Month")
                ' Only "1" to "12" map to an English month name. Any other value, including a
                ' missing one, returns False without adding anything to eMess.
                Select Case theMonthNum
                    Case "1"
                        theMonth = "January"
                    Case "2"
                        theMonth = "February"
                    Case "3"
                        theMonth = "March"
                    Case "4"
                        theMonth = "April"
                    Case "5"
                        theMonth = "May"
                    Case "6"
                        theMonth = "June"
                    Case "7"
                        theMonth = "July"
                    Case "8"
                        theMonth = "August"
                    Case "9"
                        theMonth = "September"
                    Case "10"
                        theMonth = "October"
                    Case "11"
                        theMonth = "November"
                    Case "12"
                        theMonth = "December"
                    Case Else
                        Return False
                End Select

            Else
                ' A missing registry key is the only registry failure that leaves a message.
                eMess += "No Import Year or Month Values in the Registry"
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Giving thePath a value here lets WriteErrorLog, which does nothing while thePath is
            ' empty, still write a log after a failed parse.
            If thePath = "" Then
                'Just for testing purposes!
                thePath = System.AppDomain.CurrentDomain.BaseDirectory
            End If
            eMess += ex.Message & vbCrLf
            Return False
        End Try
    End Function

    'E.O Folder
    Friend Function CreateOmissionsFolder(ByVal pth As String) As Boolean
        Try
            'Check of E.O Folder exists

            If Not System.IO.Directory.Exists(pth + IO.Path.DirectorySeparatorChar + eoFolder) Then
                'Build your Folder
                System.IO.Directory.CreateDirectory(pth + IO.Path.DirectorySeparatorChar + eoFolder)

                ' Desktop.ini is written only when the folder has just been created. An existing
                ' folder is left untouched and the method still returns True.
                If Not IO.File.Exists(pth + IO.Path.DirectorySeparatorChar + eoFolder + IO.Path.DirectorySeparatorChar + "Desktop.ini") Then

                    Dim fs As New System.IO.FileStream(pth + IO.Path.DirectorySeparatorChar + eoFolder + IO.Path.DirectorySeparatorChar + "Desktop.ini", System.IO.FileMode.Create)
                    Dim sw As New System.IO.StreamWriter(fs)

                    '[.ShellClassInfo]
                    sw.WriteLine("[.ShellClassInfo]")
                    ' These shell entries give the folder a custom icon taken from SHELL32.dll and
                    ' an Explorer tooltip.
                    sw.WriteLine("IconFile=%SystemRoot%\system32\SHELL32.dll")
                    sw.WriteLine("IconIndex=67")
                    sw.WriteLine("IconResource=%SystemRoot%\system32\SHELL32.dll,67")
                    sw.WriteLine("InfoTip=Folder for Errors and Omissions Reports")

                    ' The writer is closed before the underlying stream so its buffered lines
                    ' reach the file first.
                    sw.Close()
                    sw.Dispose()
                    fs.Close()
                    fs.Dispose()
                End If

            End If

            Return True

        Catch ex As Exception
            eMess += ex.Message & vbCrLf
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds and sends the HTML notice with the report at EOpth attached. vMail and vAlt choose
    ''' whether the school's main and alternate contacts receive it, and errors are appended to
    ''' eMess, not thrown.
    ''' </summary>
    Public Sub sendMail(ByVal EOpth As String, ByVal vMail As Boolean, ByVal vAlt As Boolean)
        Dim sentMail As Boolean = False

        Dim msg As String = ""
        Dim mBody As String = ""

        Dim eMail As New System.Net.Mail.MailMessage

        Try

            eMail.From = New Net.Mail.MailAddress("emisauto@province-schools.example", "EMIS Warehouse")
            eMail.ReplyTo = New Net.Mail.MailAddress("no_replies@province-schools.example", "No Reply")
            eMail.Subject = "SAMS Submission - " & theYear & " " & theMonth

            If vMail Then 'Mail E-Mail contact
                ' Semicolons in the stored address become commas before MailAddress parses it, and
                ' theSchool is used as the display name.
                eMail.To.Add(New System.Net.Mail.MailAddress(Replace(theMail, ";", ","), theSchool))
                sentMail = True
            End If

            If vAlt Then 'Mail ALT E-Mail contact
                eMail.To.Add(New System.Net.Mail.MailAddress(Replace(theMailAlt, ";", ","), theSchool & " (Alt)"))
                sentMail = True
            End If

            ' When a school contact is addressed, the trainer and circuit addresses are copied in.
            ' Otherwise they become the direct recipients. If both flags are False and both of
            ' those are empty, nothing is sent, and the Exit Sub below still runs the Finally
            ' block.
            If sentMail Then
                'Mail 
                If theTrainMail <> "" Then eMail.CC.Add(New System.Net.Mail.MailAddress(theTrainMail))
                If theCMail <> "" Then eMail.CC.Add(New System.Net.Mail.MailAddress(theCMail))
            Else 'Mail trainer instead
                If theTrainMail <> "" Then
                    eMail.To.Add(New System.Net.Mail.MailAddress(theTrainMail))
                    sentMail = True
                End If
                If theCMail <> "" Then
                    eMail.To.Add(New System.Net.Mail.MailAddress(theCMail))
                    sentMail = True
                End If
            End If

            If Not sentMail Then eMess += "No Valid E-Mail Found!" : Exit Sub
            eMail.Bcc.Add(New System.Net.Mail.MailAddress("monitor1@mail.example")) 'My CC address to monitor errors
            eMail.Bcc.Add(New System.Net.Mail.MailAddress("monitor2@mail.example")) 'My CC address to monitor errors

            eMail.IsBodyHtml = True

            ' The template is read from AppCode\PortMail.html under the application folder, and
            ' its #TITLE# and #MSG# placeholders are replaced with the subject and the body built
            ' below. A missing file ends up as a message in eMess.
            Dim htmlString = IO.File.ReadAllText(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "AppCode", "PortMail.html"))

            mBody &= "Thank You! " & "<br /><br />"
            mBody &= "EMIS has received your SA-SAMS Database & it was successfully uploaded to the Provincial Warehouse. " & "<br /><br />"

            mBody &= "<b>YEAR:     " & theYear & "</b><br /><br />"
            mBody &= "<b>MONTH:    " & theMonth & "</b>" & "<br /><br />"
            mBody &= "Please find attached your latest Errors & Omissions Report " & "<br /><br />"
            mBody &= "Help and Descriptions can be found on the EMIS Portal - http://portal.province-schools.example/EMISPortal/EO.aspx " & "<br /><br />"

            eMail.Body = htmlString.Replace("#TITLE#", eMail.Subject).Replace("#MSG#", mBody)

            eMail.Priority = System.Net.Mail.MailPriority.Normal

            'Attachment
            Dim attachment As Net.Mail.Attachment
            ' The attachment keeps the file at EOpth open until eMail is disposed in the Finally
            ' block.
            attachment = New System.Net.Mail.Attachment(EOpth)
            eMail.Attachments.Add(attachment)

            ' SMTP SERVER....
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            Dim SmtpServer As New System.Net.Mail.SmtpClient(My.Settings.SMTPServer)
            SmtpServer.Port = 587
            SmtpServer.UseDefaultCredentials = False
            SmtpServer.Credentials = New Net.NetworkCredential("emis@province-schools.example", My.Settings.SMTPPassword)
            SmtpServer.EnableSsl = True

            'Accepts only trusted certificates issued for the server address
            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptTrustedCertificates

            SmtpServer.Send(eMail)

            ' The status text is chosen from the flags alone: any school contact gives "Mail
            ' SENT", otherwise the trainer and circuit fallback was used.
            If vMail Or vAlt Then
                eMess += "Mail SENT" & vbCrLf
            Else
                eMess += "E-Mailed to Trainer only!" & vbCrLf
            End If



        Catch ex As Exception
            eMess += ex.Message & vbCrLf
        Finally
            eMail.Dispose()
            ' Clearing the callback restores the default certificate checks for later connections,
            ' even when sending failed.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Accepts the server certificate only when the framework found no policy errors, which matches
    ''' default validation while this is installed as the global callback.
    ''' </summary>
    Public Function AcceptTrustedCertificates(ByVal sender As Object,
ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate,
ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain,
ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) _
As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function

    ''' <summary>
    ''' Appends msg and a dashed separator to Errors.txt in the report folder, creating the file if
    ''' needed. Every exception, including a missing folder, is swallowed, so logging never fails
    ''' its caller.
    ''' </summary>
    Public Sub WriteErrorLog(ByVal msg As String)
        Try

            ' Nothing is written until getVals has set thePath.
            If thePath.Length > 0 Then
                'Add an error line
                msg &= vbCrLf & "----------------------------------------------------------------" & vbCrLf & vbCrLf

                ' Create or append to errors.txt in EO folder.
                Dim fs As New System.IO.FileStream(thePath & IO.Path.DirectorySeparatorChar & eoFolder & IO.Path.DirectorySeparatorChar & "Errors.txt", System.IO.FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
                Dim sw As New System.IO.StreamWriter(fs)
                sw.Write(msg)
                sw.WriteLine()
                sw.Close()
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens and closes the database at pth. A failure is reported as getInfo reports one (in eMess
    ''' when AtEMIS, else in a message box) and returns False.
    ''' </summary>
    Friend Function testConnection(ByVal pth As String) As Boolean
        Dim con As New OleDb.OleDbConnection
        Try
            ' Builds a Jet 4.0 connection string with the module-level password. The connection is
            ' opened only to prove that the file and password work.
            con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & pth & ";Jet OLEDB:Database Password=" & vPwd & ";"
            con.Open()
            Return True
        Catch ex As Exception
            If AtEMIS Then
                eMess &= "testConnection - " & ex.Message & vbNewLine
            Else
                MessageBox.Show("Error Number: " & Err.Number.ToString & " testConnection()" & vbNewLine & _
                "Description: " & Err.Description, "The Err Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        Finally
            ' Runs after both Return paths, so the connection is closed whether or not Open
            ' succeeded.
            con.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the current local date and time and is used to initialise endDate.
    ''' </summary>
    Public Function getSubDate() As DateTime
        Return Now
    End Function
    ''' <summary>
    ''' Looks up the trainer's e-mail for an EMIS number through the sp_GetTrainerMail stored
    ''' procedure. No row, a NULL value or any error gives an empty string.
    ''' </summary>
    Public Function getTrainMail(ByVal EMS As String) As String
        ' The connection string is read before the Try, so a missing SEWData entry raises an
        ' exception to the caller instead of returning an empty string.
        Dim SEWcon As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("SEWData").ToString)
        Try
            Dim sSl = New SqlCommand("sp_GetTrainerMail", SEWcon)
            sSl.CommandType = CommandType.StoredProcedure
            sSl.Parameters.AddWithValue("EMIS", EMS)
            SEWcon.Open()

            Dim sTr As String = ""
            ' The procedure runs once for the DBNull check and again to read the value.
            ' ExecuteScalar returns Nothing when there are no rows, which is handled below.
            If Not IsDBNull(sSl.ExecuteScalar) Then
                sTr = sSl.ExecuteScalar
            End If

            If sTr Is Nothing Then
                sTr = ""
            End If

            Return sTr

        Catch ex As Exception
            Return ""
        Finally
            SEWcon.Close()
            SEWcon.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Looks up the circuit manager's e-mail for an EMIS number in the current year's data. As in
    ''' getTrainMail, no row or any error gives an empty string.
    ''' </summary>
    Public Function getCMail(ByVal EMS As String) As String

        Dim SEWcon As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("SEWData").ToString)
        Try
            ' Joins smd and masterinfo on district, year and circuit manager number for the
            ' current year. Coalesce turns a NULL address into an empty string, and GROUP BY
            ' leaves one row per distinct address, of which ExecuteScalar returns only the first.
            Dim cSl = New SqlCommand("SELECT Coalesce(smd_1.EMail,'') as Email FROM DESTATS.data.dbo.smd AS smd_1 INNER JOIN DESTATS.data.dbo.masterinfo AS masterinfo_1 ON smd_1.District5 = masterinfo_1.DC AND smd_1.DataYear = masterinfo_1.DataYear AND smd_1.SMD_no = masterinfo_1.CircuitManager WHERE(smd_1.DataYear = YEAR({ fn NOW() })) AND (masterinfo_1.EMIS = @EMIS) GROUP BY smd_1.EMail", SEWcon)
            cSl.CommandType = CommandType.Text
            cSl.Parameters.AddWithValue("EMIS", EMS)
            Dim cMa As String = ""
            SEWcon.Open()

            If Not IsDBNull(cSl.ExecuteScalar) Then
                cMa = cSl.ExecuteScalar
            End If
            If cMa Is Nothing Then
                Return ""
            End If

            Return cMa

        Catch ex As Exception
            Return ""
        Finally

            SEWcon.Close()
            SEWcon.Dispose()

        End Try

    End Function

End Module
