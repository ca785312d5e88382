<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tmrStart = New System.Windows.Forms.Timer(Me.components)
        Me.lblProg = New System.Windows.Forms.Label()
        Me.bwValidate = New System.ComponentModel.BackgroundWorker()
        Me.lblPerc = New System.Windows.Forms.Label()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLP = New System.Windows.Forms.Label()
        Me.lblSAT = New System.Windows.Forms.Label()
        Me.lblEAT = New System.Windows.Forms.Label()
        Me.lblLAT = New System.Windows.Forms.Label()
        Me.lblMM = New System.Windows.Forms.Label()
        Me.lblNM = New System.Windows.Forms.Label()
        Me.lblNS = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rtbInfo = New System.Windows.Forms.RichTextBox()
        Me.pbCancel = New System.Windows.Forms.Button()
        Me.pbOK = New System.Windows.Forms.Button()
        Me.pbMM = New System.Windows.Forms.PictureBox()
        Me.pbLP = New System.Windows.Forms.PictureBox()
        Me.pbNS = New System.Windows.Forms.PictureBox()
        Me.pbNM = New System.Windows.Forms.PictureBox()
        Me.pbSAT = New System.Windows.Forms.PictureBox()
        Me.pbLAT = New System.Windows.Forms.PictureBox()
        Me.pbEAT = New System.Windows.Forms.PictureBox()
        Me.pbLoader = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pbMM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbNS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbNM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbEAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLoader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrStart
        '
        '
        'lblProg
        '
        Me.lblProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProg.Location = New System.Drawing.Point(10, 8)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(363, 13)
        Me.lblProg.TabIndex = 2
        '
        'bwValidate
        '
        Me.bwValidate.WorkerReportsProgress = True
        Me.bwValidate.WorkerSupportsCancellation = True
        '
        'lblPerc
        '
        Me.lblPerc.BackColor = System.Drawing.Color.Transparent
        Me.lblPerc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPerc.Font = New System.Drawing.Font("Eras Light ITC", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerc.ForeColor = System.Drawing.Color.Peru
        Me.lblPerc.Location = New System.Drawing.Point(379, 7)
        Me.lblPerc.Name = "lblPerc"
        Me.lblPerc.Size = New System.Drawing.Size(41, 13)
        Me.lblPerc.TabIndex = 0
        Me.lblPerc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSpeed
        '
        Me.lblSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeed.Location = New System.Drawing.Point(340, 70)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(79, 13)
        Me.lblSpeed.TabIndex = 3
        Me.lblSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSize
        '
        Me.lblSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(10, 70)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(105, 13)
        Me.lblSize.TabIndex = 4
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.895705!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 91.10429!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblLP, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSAT, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEAT, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLAT, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMM, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNM, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pbMM, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.pbLP, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.pbNS, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pbNM, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pbSAT, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.pbLAT, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.pbEAT, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNS, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(100, 8)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(326, 146)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'lblLP
        '
        Me.lblLP.AutoSize = True
        Me.lblLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLP.ForeColor = System.Drawing.Color.DimGray
        Me.lblLP.Location = New System.Drawing.Point(32, 120)
        Me.lblLP.Name = "lblLP"
        Me.lblLP.Size = New System.Drawing.Size(259, 13)
        Me.lblLP.TabIndex = 19
        Me.lblLP.Text = "Learner End-Year Promotions Not Processed"
        '
        'lblSAT
        '
        Me.lblSAT.AutoSize = True
        Me.lblSAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSAT.ForeColor = System.Drawing.Color.DimGray
        Me.lblSAT.Location = New System.Drawing.Point(32, 100)
        Me.lblSAT.Name = "lblSAT"
        Me.lblSAT.Size = New System.Drawing.Size(183, 13)
        Me.lblSAT.TabIndex = 18
        Me.lblSAT.Text = "Staff Attendance Not Complete"
        '
        'lblEAT
        '
        Me.lblEAT.AutoSize = True
        Me.lblEAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEAT.ForeColor = System.Drawing.Color.DimGray
        Me.lblEAT.Location = New System.Drawing.Point(32, 80)
        Me.lblEAT.Name = "lblEAT"
        Me.lblEAT.Size = New System.Drawing.Size(207, 13)
        Me.lblEAT.TabIndex = 17
        Me.lblEAT.Text = "Educator Attendance Not Complete"
        '
        'lblLAT
        '
        Me.lblLAT.AutoSize = True
        Me.lblLAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLAT.ForeColor = System.Drawing.Color.DimGray
        Me.lblLAT.Location = New System.Drawing.Point(32, 60)
        Me.lblLAT.Name = "lblLAT"
        Me.lblLAT.Size = New System.Drawing.Size(199, 13)
        Me.lblLAT.TabIndex = 16
        Me.lblLAT.Text = "Learner Attendance Not Complete"
        '
        'lblMM
        '
        Me.lblMM.AutoSize = True
        Me.lblMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMM.ForeColor = System.Drawing.Color.DimGray
        Me.lblMM.Location = New System.Drawing.Point(32, 40)
        Me.lblMM.Name = "lblMM"
        Me.lblMM.Size = New System.Drawing.Size(260, 13)
        Me.lblMM.TabIndex = 15
        Me.lblMM.Text = "Learners with More Than One Maths Subject"
        '
        'lblNM
        '
        Me.lblNM.AutoSize = True
        Me.lblNM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNM.ForeColor = System.Drawing.Color.DimGray
        Me.lblNM.Location = New System.Drawing.Point(32, 20)
        Me.lblNM.Name = "lblNM"
        Me.lblNM.Size = New System.Drawing.Size(188, 13)
        Me.lblNM.TabIndex = 14
        Me.lblNM.Text = "Learners with No Maths Subject"
        '
        'lblNS
        '
        Me.lblNS.AutoSize = True
        Me.lblNS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNS.ForeColor = System.Drawing.Color.DimGray
        Me.lblNS.Location = New System.Drawing.Point(32, 0)
        Me.lblNS.Name = "lblNS"
        Me.lblNS.Size = New System.Drawing.Size(156, 13)
        Me.lblNS.TabIndex = 13
        Me.lblNS.Text = "Learners with No Subjects"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rtbInfo)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 159)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(414, 116)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Info"
        '
        'rtbInfo
        '
        Me.rtbInfo.BackColor = System.Drawing.Color.White
        Me.rtbInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbInfo.CausesValidation = False
        Me.rtbInfo.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbInfo.Location = New System.Drawing.Point(6, 14)
        Me.rtbInfo.Name = "rtbInfo"
        Me.rtbInfo.ReadOnly = True
        Me.rtbInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbInfo.Size = New System.Drawing.Size(405, 97)
        Me.rtbInfo.TabIndex = 0
        Me.rtbInfo.Text = ""
        '
        'pbCancel
        '
        Me.pbCancel.BackgroundImage = My.Resources.Res.EOBtnCancel
        Me.pbCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbCancel.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.pbCancel.FlatAppearance.BorderSize = 0
        Me.pbCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.pbCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.pbCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbCancel.Location = New System.Drawing.Point(339, 282)
        Me.pbCancel.Name = "pbCancel"
        Me.pbCancel.Size = New System.Drawing.Size(84, 25)
        Me.pbCancel.TabIndex = 3
        Me.pbCancel.UseVisualStyleBackColor = True
        '
        'pbOK
        '
        Me.pbOK.BackgroundImage = My.Resources.Res.EOBtnOKGrey
        Me.pbOK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbOK.Enabled = False
        Me.pbOK.FlatAppearance.BorderColor = System.Drawing.SystemColors.Window
        Me.pbOK.FlatAppearance.BorderSize = 0
        Me.pbOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.pbOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.pbOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbOK.Location = New System.Drawing.Point(249, 282)
        Me.pbOK.Name = "pbOK"
        Me.pbOK.Size = New System.Drawing.Size(84, 25)
        Me.pbOK.TabIndex = 15
        Me.pbOK.UseVisualStyleBackColor = True
        '
        'pbMM
        '
        Me.pbMM.Image = My.Resources.Res.okGrey
        Me.pbMM.Location = New System.Drawing.Point(3, 43)
        Me.pbMM.Name = "pbMM"
        Me.pbMM.Size = New System.Drawing.Size(14, 14)
        Me.pbMM.TabIndex = 12
        Me.pbMM.TabStop = False
        '
        'pbLP
        '
        Me.pbLP.Image = My.Resources.Res.okGrey
        Me.pbLP.Location = New System.Drawing.Point(3, 123)
        Me.pbLP.Name = "pbLP"
        Me.pbLP.Size = New System.Drawing.Size(14, 14)
        Me.pbLP.TabIndex = 8
        Me.pbLP.TabStop = False
        '
        'pbNS
        '
        Me.pbNS.Image = My.Resources.Res.okGrey
        Me.pbNS.Location = New System.Drawing.Point(3, 3)
        Me.pbNS.Name = "pbNS"
        Me.pbNS.Size = New System.Drawing.Size(14, 14)
        Me.pbNS.TabIndex = 9
        Me.pbNS.TabStop = False
        '
        'pbNM
        '
        Me.pbNM.Image = My.Resources.Res.okGrey
        Me.pbNM.Location = New System.Drawing.Point(3, 23)
        Me.pbNM.Name = "pbNM"
        Me.pbNM.Size = New System.Drawing.Size(14, 14)
        Me.pbNM.TabIndex = 10
        Me.pbNM.TabStop = False
        '
        'pbSAT
        '
        Me.pbSAT.Image = My.Resources.Res.okGrey
        Me.pbSAT.Location = New System.Drawing.Point(3, 103)
        Me.pbSAT.Name = "pbSAT"
        Me.pbSAT.Size = New System.Drawing.Size(14, 14)
        Me.pbSAT.TabIndex = 11
        Me.pbSAT.TabStop = False
        '
        'pbLAT
        '
        Me.pbLAT.Image = My.Resources.Res.okGrey
        Me.pbLAT.Location = New System.Drawing.Point(3, 63)
        Me.pbLAT.Name = "pbLAT"
        Me.pbLAT.Size = New System.Drawing.Size(14, 14)
        Me.pbLAT.TabIndex = 6
        Me.pbLAT.TabStop = False
        '
        'pbEAT
        '
        Me.pbEAT.Image = My.Resources.Res.okGrey
        Me.pbEAT.Location = New System.Drawing.Point(3, 83)
        Me.pbEAT.Name = "pbEAT"
        Me.pbEAT.Size = New System.Drawing.Size(14, 14)
        Me.pbEAT.TabIndex = 7
        Me.pbEAT.TabStop = False
        '
        'pbLoader
        '
        Me.pbLoader.Image = My.Resources.Res.Validate
        Me.pbLoader.Location = New System.Drawing.Point(14, 41)
        Me.pbLoader.Name = "pbLoader"
        Me.pbLoader.Size = New System.Drawing.Size(70, 72)
        Me.pbLoader.TabIndex = 5
        Me.pbLoader.TabStop = False
        '
        'frmValidate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(435, 316)
        Me.Controls.Add(Me.pbOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.pbLoader)
        Me.Controls.Add(Me.pbCancel)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.lblPerc)
        Me.Controls.Add(Me.lblProg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Validating Submission Requirements"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.pbMM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbNS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbNM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbEAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLoader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmrStart As Timer
    Friend WithEvents lblProg As Label
    Friend WithEvents bwValidate As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblPerc As Label
    Friend WithEvents lblSpeed As Label
    Friend WithEvents lblSize As Label
    Friend WithEvents pbCancel As Button
    Friend WithEvents pbLoader As PictureBox
    Friend WithEvents pbLAT As PictureBox
    Friend WithEvents pbEAT As PictureBox
    Friend WithEvents pbLP As PictureBox
    Friend WithEvents pbNS As PictureBox
    Friend WithEvents pbNM As PictureBox
    Friend WithEvents pbSAT As PictureBox
    Friend WithEvents pbMM As PictureBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblLP As Label
    Friend WithEvents lblSAT As Label
    Friend WithEvents lblEAT As Label
    Friend WithEvents lblLAT As Label
    Friend WithEvents lblMM As Label
    Friend WithEvents lblNM As Label
    Friend WithEvents lblNS As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents pbOK As Button
    Friend WithEvents rtbInfo As RichTextBox
End Class
