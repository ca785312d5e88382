Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ofd1 = New System.Windows.Forms.OpenFileDialog
        Me.niDA = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblTSS = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblWork = New System.Windows.Forms.ToolStripStatusLabel
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.msMenu = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItemError = New System.Windows.Forms.ToolStripMenuItem
        Me.OnlineSubmissionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tcEO = New System.Windows.Forms.TabControl
        Me.tpEO = New System.Windows.Forms.TabPage
        Me.gb1 = New System.Windows.Forms.GroupBox
        Me.pnlEMQ = New System.Windows.Forms.Panel
        Me.pbRun = New System.Windows.Forms.PictureBox
        Me.pbCheck = New System.Windows.Forms.PictureBox
        Me.pbBrowse = New System.Windows.Forms.PictureBox
        Me.PB = New System.Windows.Forms.ProgressBar
        Me.tbDB = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tpODS = New System.Windows.Forms.TabPage
        Me.pbSubmit = New System.Windows.Forms.PictureBox
        Me.gbFiles = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.gbSubInfo = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbYear = New System.Windows.Forms.ComboBox
        Me.lblDY = New System.Windows.Forms.Label
        Me.cbSubmission = New System.Windows.Forms.ComboBox
        Me.bwEO = New System.ComponentModel.BackgroundWorker
        Me.lblConfirm = New System.Windows.Forms.Label
        Me.pbSign = New System.Windows.Forms.Button
        Me.tlpCheck = New System.Windows.Forms.TableLayoutPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnlAlt = New System.Windows.Forms.Panel
        Me.lblAltRec = New System.Windows.Forms.Label
        Me.lblAlt = New System.Windows.Forms.Label
        Me.btnChkAlt = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.msMenu.SuspendLayout()
        Me.tcEO.SuspendLayout()
        Me.tpEO.SuspendLayout()
        Me.gb1.SuspendLayout()
        Me.pnlEMQ.SuspendLayout()
        CType(Me.pbRun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbBrowse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpODS.SuspendLayout()
        CType(Me.pbSubmit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFiles.SuspendLayout()
        Me.gbSubInfo.SuspendLayout()
        Me.tlpCheck.SuspendLayout()
        Me.pnlAlt.SuspendLayout()
        Me.SuspendLayout()
        '
        'ofd1
        '
        Me.ofd1.FileName = "Select SA-SAMS Database"
        '
        'niDA
        '
        Me.niDA.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.niDA.BalloonTipText = "EMIS Application used to check the SA-SAMS Database for Errors and Omissions pri" & _
            "or to submission." & vbCrLf & "It is also used for Submitting SAMS Data Online & for executi" & _
            "ng EMQ files to fix Database problems."
        Me.niDA.BalloonTipTitle = "SA-SAMS Errors and Submissions"
        Me.niDA.Icon = CType(resources.GetObject("niDA.Icon"), System.Drawing.Icon)
        Me.niDA.Text = "Errors, Omissions  and Submissions"
        Me.niDA.Visible = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblTSS, Me.lblWork})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 215)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(654, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 22
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblTSS
        '
        Me.lblTSS.AutoSize = False
        Me.lblTSS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTSS.Name = "lblTSS"
        Me.lblTSS.Size = New System.Drawing.Size(630, 17)
        Me.lblTSS.Text = "Ready..."
        Me.lblTSS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWork
        '
        Me.lblWork.Image = My.Resources.Res.working
        Me.lblWork.Name = "lblWork"
        Me.lblWork.Size = New System.Drawing.Size(16, 17)
        Me.lblWork.Visible = False
        '
        'EP1
        '
        Me.EP1.ContainerControl = Me
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "C:\Users\GalvoNex\Documents\Visual Studio 2005\Projects\ErrorsAndOmissions\ErrorsAndOm" & _
            "issions\Resources\EO.chm"
        '
        'msMenu
        '
        Me.msMenu.BackColor = System.Drawing.Color.White
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.HelpToolStripMenuItem})
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(654, 24)
        Me.msMenu.TabIndex = 21
        Me.msMenu.Text = "Menu"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.BackColor = System.Drawing.Color.White
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectDatabaseToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(37, 20)
        Me.ToolStripMenuItem1.Text = "&File"
        '
        'SelectDatabaseToolStripMenuItem
        '
        Me.SelectDatabaseToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.SelectDatabaseToolStripMenuItem.Image = My.Resources.Res.InvoiceSearch
        Me.SelectDatabaseToolStripMenuItem.Name = "SelectDatabaseToolStripMenuItem"
        Me.SelectDatabaseToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+B"
        Me.SelectDatabaseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.SelectDatabaseToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SelectDatabaseToolStripMenuItem.Text = "Select Data&base"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.BackColor = System.Drawing.Color.White
        Me.ExitToolStripMenuItem.Image = My.Resources.Res.SignOut
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+X"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItemError, Me.OnlineSubmissionToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.HelpToolStripMenuItemAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShowShortcutKeys = False
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HelpToolStripMenuItemError
        '
        Me.HelpToolStripMenuItemError.BackColor = System.Drawing.Color.White
        Me.HelpToolStripMenuItemError.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.HelpToolStripMenuItemError.ForeColor = System.Drawing.Color.Maroon
        Me.HelpToolStripMenuItemError.Image = My.Resources.Res.Balance
        Me.HelpToolStripMenuItemError.Name = "HelpToolStripMenuItemError"
        Me.HelpToolStripMenuItemError.Size = New System.Drawing.Size(270, 22)
        Me.HelpToolStripMenuItemError.Text = "Error Information   (F1)"
        Me.HelpToolStripMenuItemError.ToolTipText = "Press F1 to View Help with Errors"
        '
        'OnlineSubmissionToolStripMenuItem
        '
        Me.OnlineSubmissionToolStripMenuItem.Image = My.Resources.Res.ControlPanel25
        Me.OnlineSubmissionToolStripMenuItem.Name = "OnlineSubmissionToolStripMenuItem"
        Me.OnlineSubmissionToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.OnlineSubmissionToolStripMenuItem.Text = "Electronic Submission Guide (Online)"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Image = My.Resources.Res.Download25
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates (Online)"
        '
        'HelpToolStripMenuItemAbout
        '
        Me.HelpToolStripMenuItemAbout.BackColor = System.Drawing.Color.White
        Me.HelpToolStripMenuItemAbout.Image = My.Resources.Res.Notes
        Me.HelpToolStripMenuItemAbout.Name = "HelpToolStripMenuItemAbout"
        Me.HelpToolStripMenuItemAbout.Size = New System.Drawing.Size(270, 22)
        Me.HelpToolStripMenuItemAbout.Text = "&About"
        '
        'tcEO
        '
        Me.tcEO.Controls.Add(Me.tpEO)
        Me.tcEO.Controls.Add(Me.tpODS)
        Me.tcEO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcEO.ItemSize = New System.Drawing.Size(200, 20)
        Me.tcEO.Location = New System.Drawing.Point(3, 27)
        Me.tcEO.Multiline = True
        Me.tcEO.Name = "tcEO"
        Me.tcEO.SelectedIndex = 0
        Me.tcEO.ShowToolTips = True
        Me.tcEO.Size = New System.Drawing.Size(649, 185)
        Me.tcEO.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tcEO.TabIndex = 23
        '
        'tpEO
        '
        Me.tpEO.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.tpEO.Controls.Add(Me.gb1)
        Me.tpEO.Location = New System.Drawing.Point(4, 24)
        Me.tpEO.Name = "tpEO"
        Me.tpEO.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEO.Size = New System.Drawing.Size(641, 157)
        Me.tpEO.TabIndex = 0
        Me.tpEO.Text = "Errors & Omissions"
        Me.tpEO.ToolTipText = "Generate Errors and Omissions Report"
        '
        'gb1
        '
        Me.gb1.Controls.Add(Me.pnlEMQ)
        Me.gb1.Controls.Add(Me.pbCheck)
        Me.gb1.Controls.Add(Me.pbBrowse)
        Me.gb1.Controls.Add(Me.PB)
        Me.gb1.Controls.Add(Me.tbDB)
        Me.gb1.Controls.Add(Me.Label3)
        Me.gb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gb1.Location = New System.Drawing.Point(3, 11)
        Me.gb1.Name = "gb1"
        Me.gb1.Size = New System.Drawing.Size(635, 119)
        Me.gb1.TabIndex = 21
        Me.gb1.TabStop = False
        Me.gb1.Text = "Browse for the SA-SAMS Database to Check"
        '
        'pnlEMQ
        '
        Me.pnlEMQ.Controls.Add(Me.pbRun)
        Me.pnlEMQ.Location = New System.Drawing.Point(9, 70)
        Me.pnlEMQ.Name = "pnlEMQ"
        Me.pnlEMQ.Size = New System.Drawing.Size(622, 40)
        Me.pnlEMQ.TabIndex = 21
        Me.pnlEMQ.Visible = False
        '
        'pbRun
        '
        Me.pbRun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbRun.Image = My.Resources.Res.BtnX
        Me.pbRun.Location = New System.Drawing.Point(254, 1)
        Me.pbRun.Name = "pbRun"
        Me.pbRun.Size = New System.Drawing.Size(126, 36)
        Me.pbRun.TabIndex = 21
        Me.pbRun.TabStop = False
        '
        'pbCheck
        '
        Me.pbCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbCheck.Image = My.Resources.Res.EOBtnC
        Me.pbCheck.Location = New System.Drawing.Point(547, 78)
        Me.pbCheck.Name = "pbCheck"
        Me.pbCheck.Size = New System.Drawing.Size(84, 25)
        Me.pbCheck.TabIndex = 20
        Me.pbCheck.TabStop = False
        '
        'pbBrowse
        '
        Me.pbBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbBrowse.Image = My.Resources.Res.EOBtnB
        Me.pbBrowse.Location = New System.Drawing.Point(547, 39)
        Me.pbBrowse.Name = "pbBrowse"
        Me.pbBrowse.Size = New System.Drawing.Size(84, 25)
        Me.pbBrowse.TabIndex = 19
        Me.pbBrowse.TabStop = False
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(9, 85)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(517, 18)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB.TabIndex = 18
        '
        'tbDB
        '
        Me.tbDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDB.Location = New System.Drawing.Point(9, 44)
        Me.tbDB.Name = "tbDB"
        Me.tbDB.Size = New System.Drawing.Size(517, 18)
        Me.tbDB.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Database:"
        '
        'tpODS
        '
        Me.tpODS.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.tpODS.Controls.Add(Me.pbSubmit)
        Me.tpODS.Controls.Add(Me.gbFiles)
        Me.tpODS.Controls.Add(Me.gbSubInfo)
        Me.tpODS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpODS.Location = New System.Drawing.Point(4, 24)
        Me.tpODS.Name = "tpODS"
        Me.tpODS.Padding = New System.Windows.Forms.Padding(3)
        Me.tpODS.Size = New System.Drawing.Size(641, 157)
        Me.tpODS.TabIndex = 1
        Me.tpODS.Text = "Online Database Submission"
        Me.tpODS.ToolTipText = "Electronic Data Submission (Internet Required)"
        '
        'pbSubmit
        '
        Me.pbSubmit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbSubmit.Cursor = System.Windows.Forms.Cursors.No
        Me.pbSubmit.Enabled = False
        Me.pbSubmit.Image = My.Resources.Res.SubmitGrey
        Me.pbSubmit.Location = New System.Drawing.Point(556, 4)
        Me.pbSubmit.Name = "pbSubmit"
        Me.pbSubmit.Size = New System.Drawing.Size(76, 75)
        Me.pbSubmit.TabIndex = 10
        Me.pbSubmit.TabStop = False
        '
        'gbFiles
        '
        Me.gbFiles.Controls.Add(Me.Label2)
        Me.gbFiles.Enabled = False
        Me.gbFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbFiles.Location = New System.Drawing.Point(3, 75)
        Me.gbFiles.Name = "gbFiles"
        Me.gbFiles.Size = New System.Drawing.Size(635, 79)
        Me.gbFiles.TabIndex = 9
        Me.gbFiles.TabStop = False
        Me.gbFiles.Text = "Submission Files"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(109, -1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "- No Need to ZIP (Un-Compressed Files Required)"
        '
        'gbSubInfo
        '
        Me.gbSubInfo.Controls.Add(Me.Label1)
        Me.gbSubInfo.Controls.Add(Me.cbYear)
        Me.gbSubInfo.Controls.Add(Me.lblDY)
        Me.gbSubInfo.Controls.Add(Me.cbSubmission)
        Me.gbSubInfo.Enabled = False
        Me.gbSubInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSubInfo.Location = New System.Drawing.Point(3, 11)
        Me.gbSubInfo.Name = "gbSubInfo"
        Me.gbSubInfo.Size = New System.Drawing.Size(545, 57)
        Me.gbSubInfo.TabIndex = 8
        Me.gbSubInfo.TabStop = False
        Me.gbSubInfo.Text = "Submission Information"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(203, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Submission:"
        '
        'cbYear
        '
        Me.cbYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbYear.FormattingEnabled = True
        Me.cbYear.Location = New System.Drawing.Point(79, 21)
        Me.cbYear.Name = "cbYear"
        Me.cbYear.Size = New System.Drawing.Size(85, 21)
        Me.cbYear.TabIndex = 1
        '
        'lblDY
        '
        Me.lblDY.AutoSize = True
        Me.lblDY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDY.Location = New System.Drawing.Point(9, 25)
        Me.lblDY.Name = "lblDY"
        Me.lblDY.Size = New System.Drawing.Size(58, 13)
        Me.lblDY.TabIndex = 7
        Me.lblDY.Text = "Data Year:"
        '
        'cbSubmission
        '
        Me.cbSubmission.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSubmission.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSubmission.FormattingEnabled = True
        Me.cbSubmission.Location = New System.Drawing.Point(277, 20)
        Me.cbSubmission.Name = "cbSubmission"
        Me.cbSubmission.Size = New System.Drawing.Size(233, 21)
        Me.cbSubmission.TabIndex = 2
        '
        'bwEO
        '
        Me.bwEO.WorkerReportsProgress = True
        Me.bwEO.WorkerSupportsCancellation = True
        '
        'lblConfirm
        '
        Me.lblConfirm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblConfirm.ForeColor = System.Drawing.Color.Black
        Me.lblConfirm.Location = New System.Drawing.Point(33, 0)
        Me.lblConfirm.Name = "lblConfirm"
        Me.lblConfirm.Size = New System.Drawing.Size(389, 30)
        Me.lblConfirm.TabIndex = 6
        Me.lblConfirm.Text = "I Confirm that I will go through this report and that I will familiarise myself w" & _
            "ith the Errors and Omissions that it contains."
        '
        'pbSign
        '
        Me.pbSign.BackgroundImage = My.Resources.Res.cb_empty
        Me.pbSign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbSign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbSign.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.pbSign.FlatAppearance.BorderSize = 0
        Me.pbSign.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.pbSign.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.pbSign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbSign.Location = New System.Drawing.Point(3, 3)
        Me.pbSign.Name = "pbSign"
        Me.pbSign.Size = New System.Drawing.Size(20, 20)
        Me.pbSign.TabIndex = 5
        Me.pbSign.UseVisualStyleBackColor = True
        '
        'tlpCheck
        '
        Me.tlpCheck.ColumnCount = 2
        Me.tlpCheck.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.109005!))
        Me.tlpCheck.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 92.891!))
        Me.tlpCheck.Controls.Add(Me.Label4, 1, 0)
        Me.tlpCheck.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCheck.Location = New System.Drawing.Point(0, 0)
        Me.tlpCheck.Name = "tlpCheck"
        Me.tlpCheck.RowCount = 1
        Me.tlpCheck.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpCheck.Size = New System.Drawing.Size(200, 100)
        Me.tlpCheck.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(17, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 30)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "I Confirm that I will go through this report and that I will familiarise myself w" & _
            "ith the Errors and Omissions that it contains."
        '
        'Button1
        '
        Me.Button1.BackgroundImage = My.Resources.Res.cb_empty
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 5
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlAlt
        '
        Me.pnlAlt.Controls.Add(Me.lblAltRec)
        Me.pnlAlt.Controls.Add(Me.lblAlt)
        Me.pnlAlt.Controls.Add(Me.btnChkAlt)
        Me.pnlAlt.Location = New System.Drawing.Point(340, 27)
        Me.pnlAlt.Name = "pnlAlt"
        Me.pnlAlt.Size = New System.Drawing.Size(312, 22)
        Me.pnlAlt.TabIndex = 24
        Me.pnlAlt.Visible = False
        '
        'lblAltRec
        '
        Me.lblAltRec.AutoSize = True
        Me.lblAltRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAltRec.ForeColor = System.Drawing.Color.Sienna
        Me.lblAltRec.Location = New System.Drawing.Point(193, 5)
        Me.lblAltRec.Name = "lblAltRec"
        Me.lblAltRec.Size = New System.Drawing.Size(101, 13)
        Me.lblAltRec.TabIndex = 8
        Me.lblAltRec.Text = "(RCMD After Hours)"
        '
        'lblAlt
        '
        Me.lblAlt.AutoSize = True
        Me.lblAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlt.ForeColor = System.Drawing.Color.Sienna
        Me.lblAlt.Location = New System.Drawing.Point(31, 5)
        Me.lblAlt.Name = "lblAlt"
        Me.lblAlt.Size = New System.Drawing.Size(162, 13)
        Me.lblAlt.TabIndex = 7
        Me.lblAlt.Text = "Use Alternative Connection"
        '
        'btnChkAlt
        '
        Me.btnChkAlt.BackgroundImage = My.Resources.Res.cb_empty
        Me.btnChkAlt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnChkAlt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChkAlt.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.btnChkAlt.FlatAppearance.BorderSize = 0
        Me.btnChkAlt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnChkAlt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnChkAlt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChkAlt.Location = New System.Drawing.Point(7, 1)
        Me.btnChkAlt.Name = "btnChkAlt"
        Me.btnChkAlt.Size = New System.Drawing.Size(20, 20)
        Me.btnChkAlt.TabIndex = 6
        Me.btnChkAlt.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(654, 237)
        Me.Controls.Add(Me.pnlAlt)
        Me.Controls.Add(Me.tcEO)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.msMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMenu
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(660, 1500)
        Me.Name = "frmMain"
        Me.Opacity = 0.95
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "SA-SAMS Data Errors, Omissions & Submissions"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.msMenu.ResumeLayout(False)
        Me.msMenu.PerformLayout()
        Me.tcEO.ResumeLayout(False)
        Me.tpEO.ResumeLayout(False)
        Me.gb1.ResumeLayout(False)
        Me.gb1.PerformLayout()
        Me.pnlEMQ.ResumeLayout(False)
        CType(Me.pbRun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbBrowse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpODS.ResumeLayout(False)
        CType(Me.pbSubmit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFiles.ResumeLayout(False)
        Me.gbFiles.PerformLayout()
        Me.gbSubInfo.ResumeLayout(False)
        Me.gbSubInfo.PerformLayout()
        Me.tlpCheck.ResumeLayout(False)
        Me.pnlAlt.ResumeLayout(False)
        Me.pnlAlt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
