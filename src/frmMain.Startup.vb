' Sets up the main form at start and tidies up at close. On load, a single command-line argument
' containing ".emq" or ".emx" shows the query panel before the usual preparation. Any other single
' argument is taken as a database path and goes straight to the warehouse check. Zero or several
' arguments just prepare the form. prepForm sets the help file, the versioned title, the frm
' reference and the stored database path.
Imports System.Configuration.ConfigurationManager
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports Ionic.Zip
Imports Microsoft.Win32
Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        niDA.Visible = False        'make sure that the icon is not visible when the form is closing and when the application exits.
        niDA.Dispose()              'dispose of the notifyicon
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PB.Value = 0
        If My.Application.CommandLineArgs.Count = 1 Then
            eoCla = My.Application.CommandLineArgs.Item(0).ToString
            If eoCla.ToLower.Contains(".emq") Or eoCla.ToLower.Contains(".emx") Then
                ' For "C:\Q\Report.emq" the text between the last separator and the last dot gives
                ' "Report".
                gb1.Text = "Browse for the SA-SAMS Database to run Query - " & eoCla.Substring(eoCla.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, eoCla.LastIndexOf(".") - eoCla.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)
                pnlEMQ.Visible = True
                tpEO.BackColor = Color.FromArgb(178, 200, 178)
                prepForm()
            Else
                ' This branch skips prepForm, so the registry path is never loaded.
                modWarehouse.AtEMIS = True
                tbDB.Text = eoCla
                pbCheck_Warehouse()
            End If
        Else
            tpEO.BackColor = Color.FromArgb(228, 230, 210)
            prepForm()
        End If
    End Sub

    Private Sub prepForm()
        HelpProvider1.HelpNamespace = AppDomain.CurrentDomain.BaseDirectory & "EO.CHM"
        Me.Text = "SA-SAMS Data Errors, Omissions & Submissions - v" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        frm = Me
        'Do we have a database yet?
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\MivatiaEmis\Startup", False)
        If rk IsNot Nothing Then
            tbDB.Text = CType(rk.GetValue("Database"), String)
            rk.Close()
        Else
            ' A missing registry key leaves this prompt in place of a path.
            tbDB.Text = "Please Select the SA-SAMS Database"
        End If

    End Sub

End Class
