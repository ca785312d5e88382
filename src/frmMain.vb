' Declares the main window's controls and shared fields, and handles its construction and
' disposal. The constructor calls InitializeComponent, which assigns the WithEvents control
' fields. Dispose releases the component container before handing off to the base Form. The
' connection, timer, background worker and the private fields below are state kept across the
' form's lifetime.
Imports System.Diagnostics
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports System.Data.OleDb


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are disposed only on an explicit Dispose call, not from finalization. The
            ' null check covers a form where no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same flag lets the Form do its own cleanup on both the explicit and the
            ' finalizer path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these fields. Friend access exposes
    ''' them to other code in the same assembly.
    ''' </summary>
    Friend WithEvents ofd1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents niDA As System.Windows.Forms.NotifyIcon
    Friend WithEvents msMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblTSS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents HelpToolStripMenuItemAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents HelpToolStripMenuItemError As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWork As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcEO As System.Windows.Forms.TabControl
    Friend WithEvents tpEO As System.Windows.Forms.TabPage
    Friend WithEvents gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbCheck As System.Windows.Forms.PictureBox
    Friend WithEvents pbBrowse As System.Windows.Forms.PictureBox
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents tbDB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tpODS As System.Windows.Forms.TabPage
    Friend WithEvents cbSubmission As System.Windows.Forms.ComboBox
    Friend WithEvents cbYear As System.Windows.Forms.ComboBox
    Friend WithEvents lblDY As System.Windows.Forms.Label
    Friend WithEvents gbSubInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbFiles As System.Windows.Forms.GroupBox
    Friend WithEvents pbSubmit As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread. Its progress and
    ''' completion events come back on the thread that started it.
    ''' </summary>
    Friend WithEvents bwEO As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlEMQ As System.Windows.Forms.Panel
    Friend WithEvents pbRun As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OnlineSubmissionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents pbSign As System.Windows.Forms.Button
    Friend WithEvents tlpCheck As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents pnlAlt As System.Windows.Forms.Panel
    Friend WithEvents lblAlt As System.Windows.Forms.Label
    Friend WithEvents btnChkAlt As System.Windows.Forms.Button
    Friend WithEvents lblAltRec As System.Windows.Forms.Label

    ''' <summary>
    ''' The connection starts with no connection string. It must be given one before Open is called,
    ''' or Open throws.
    ''' </summary>
    Private conn As New OleDb.OleDbConnection
    Public fOut As Boolean
    ''' <summary>
    ''' This Windows Forms timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly.
    ''' </summary>
    Public WithEvents tmr As New System.Windows.Forms.Timer
    Public frm As Form
    ''' <summary>
    ''' Declared as Object, this field holds a boxed Integer. Using it as a number needs a
    ''' conversion.
    ''' </summary>
    Private subGress As Object = 80
    Private eoCla As String = ""
    Private doInfo As Boolean = False
    ''' <summary>
    ''' Dim at class level makes this field Private. It starts as two apostrophe characters, not an
    ''' empty string.
    ''' </summary>
    Dim duplicateIDs As String = "''"

    ''' <summary>
    ''' InitializeComponent must run first so the control fields are assigned before any other code
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
