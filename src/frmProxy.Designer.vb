<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProxy
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbProxy = New System.Windows.Forms.PictureBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.tbUser = New System.Windows.Forms.TextBox
        Me.lblPass = New System.Windows.Forms.Label
        Me.tbPass = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.pbProxy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbProxy
        '
        Me.pbProxy.Image = My.Resources.Res.Proxy
        Me.pbProxy.Location = New System.Drawing.Point(12, 12)
        Me.pbProxy.Name = "pbProxy"
        Me.pbProxy.Size = New System.Drawing.Size(48, 48)
        Me.pbProxy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbProxy.TabStop = False
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(72, 15)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "User Name:"
        '
        'tbUser
        '
        Me.tbUser.Location = New System.Drawing.Point(150, 12)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(180, 20)
        Me.tbUser.TabIndex = 0
        '
        'lblPass
        '
        Me.lblPass.AutoSize = True
        Me.lblPass.Location = New System.Drawing.Point(72, 41)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Text = "Password:"
        '
        'tbPass
        '
        Me.tbPass.Location = New System.Drawing.Point(150, 38)
        Me.tbPass.Name = "tbPass"
        Me.tbPass.Size = New System.Drawing.Size(180, 20)
        Me.tbPass.TabIndex = 1
        Me.tbPass.UseSystemPasswordChar = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(255, 68)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'frmProxy
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(342, 103)
        Me.Controls.Add(Me.pbProxy)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.tbUser)
        Me.Controls.Add(Me.lblPass)
        Me.Controls.Add(Me.tbPass)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProxy"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.pbProxy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbProxy As System.Windows.Forms.PictureBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents tbPass As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
