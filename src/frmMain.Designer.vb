Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents dgrdIpMap As System.Windows.Forms.DataGrid
    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtSubMask1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSubMask2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSubMask3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSubMask4 As System.Windows.Forms.TextBox
    Friend WithEvents lblDot1 As System.Windows.Forms.Label
    Friend WithEvents lblDot2 As System.Windows.Forms.Label
    Friend WithEvents lblDot3 As System.Windows.Forms.Label
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNewIp4 As System.Windows.Forms.TextBox
    Friend WithEvents txtNewIp3 As System.Windows.Forms.TextBox
    Friend WithEvents txtNewIp2 As System.Windows.Forms.TextBox
    Friend WithEvents txtNewIp1 As System.Windows.Forms.TextBox
    Friend WithEvents btnApplyOptionChanges As System.Windows.Forms.Button
    Friend WithEvents chkUseNewIpPrefix As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseNewSubnetMask As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoIISWWW As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoImail As System.Windows.Forms.CheckBox
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents lblServerUses As System.Windows.Forms.Label
    Friend WithEvents chkDoIISFTP As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoIISSMTP As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.dgrdIpMap = New System.Windows.Forms.DataGrid
        Me.chkDoIISWWW = New System.Windows.Forms.CheckBox
        Me.chkDoImail = New System.Windows.Forms.CheckBox
        Me.btnExecute = New System.Windows.Forms.Button
        Me.lblServerUses = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.chkUseNewSubnetMask = New System.Windows.Forms.CheckBox
        Me.chkUseNewIpPrefix = New System.Windows.Forms.CheckBox
        Me.btnApplyOptionChanges = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNewIp4 = New System.Windows.Forms.TextBox
        Me.txtNewIp3 = New System.Windows.Forms.TextBox
        Me.txtNewIp2 = New System.Windows.Forms.TextBox
        Me.txtNewIp1 = New System.Windows.Forms.TextBox
        Me.lblDot3 = New System.Windows.Forms.Label
        Me.lblDot2 = New System.Windows.Forms.Label
        Me.lblDot1 = New System.Windows.Forms.Label
        Me.txtSubMask4 = New System.Windows.Forms.TextBox
        Me.txtSubMask3 = New System.Windows.Forms.TextBox
        Me.txtSubMask2 = New System.Windows.Forms.TextBox
        Me.txtSubMask1 = New System.Windows.Forms.TextBox
        Me.grpStatus = New System.Windows.Forms.GroupBox
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.chkDoIISFTP = New System.Windows.Forms.CheckBox
        Me.chkDoIISSMTP = New System.Windows.Forms.CheckBox
        CType(Me.dgrdIpMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOptions.SuspendLayout()
        Me.grpStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgrdIpMap
        '
        Me.dgrdIpMap.DataMember = ""
        Me.dgrdIpMap.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrdIpMap.Location = New System.Drawing.Point(10, 37)
        Me.dgrdIpMap.Name = "dgrdIpMap"
        Me.dgrdIpMap.Size = New System.Drawing.Size(330, 375)
        Me.dgrdIpMap.TabIndex = 0
        Me.dgrdIpMap.TabStop = False
        '
        'chkDoIISWWW
        '
        Me.chkDoIISWWW.Enabled = False
        Me.chkDoIISWWW.Location = New System.Drawing.Point(110, 7)
        Me.chkDoIISWWW.Name = "chkDoIISWWW"
        Me.chkDoIISWWW.Size = New System.Drawing.Size(83, 24)
        Me.chkDoIISWWW.TabIndex = 1
        Me.chkDoIISWWW.Text = "MS WWW"
        '
        'chkDoImail
        '
        Me.chkDoImail.Enabled = False
        Me.chkDoImail.Location = New System.Drawing.Point(355, 7)
        Me.chkDoImail.Name = "chkDoImail"
        Me.chkDoImail.Size = New System.Drawing.Size(50, 24)
        Me.chkDoImail.TabIndex = 4
        Me.chkDoImail.Text = "Imail"
        '
        'btnExecute
        '
        Me.btnExecute.Location = New System.Drawing.Point(545, 7)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(75, 23)
        Me.btnExecute.TabIndex = 16
        Me.btnExecute.Text = "Execute"
        '
        'lblServerUses
        '
        Me.lblServerUses.Location = New System.Drawing.Point(0, 7)
        Me.lblServerUses.Name = "lblServerUses"
        Me.lblServerUses.Size = New System.Drawing.Size(105, 23)
        Me.lblServerUses.TabIndex = 8
        Me.lblServerUses.Text = "Apply Changes To:"
        Me.lblServerUses.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.chkUseNewSubnetMask)
        Me.grpOptions.Controls.Add(Me.chkUseNewIpPrefix)
        Me.grpOptions.Controls.Add(Me.btnApplyOptionChanges)
        Me.grpOptions.Controls.Add(Me.Label2)
        Me.grpOptions.Controls.Add(Me.Label5)
        Me.grpOptions.Controls.Add(Me.Label6)
        Me.grpOptions.Controls.Add(Me.txtNewIp4)
        Me.grpOptions.Controls.Add(Me.txtNewIp3)
        Me.grpOptions.Controls.Add(Me.txtNewIp2)
        Me.grpOptions.Controls.Add(Me.txtNewIp1)
        Me.grpOptions.Controls.Add(Me.lblDot3)
        Me.grpOptions.Controls.Add(Me.lblDot2)
        Me.grpOptions.Controls.Add(Me.lblDot1)
        Me.grpOptions.Controls.Add(Me.txtSubMask4)
        Me.grpOptions.Controls.Add(Me.txtSubMask3)
        Me.grpOptions.Controls.Add(Me.txtSubMask2)
        Me.grpOptions.Controls.Add(Me.txtSubMask1)
        Me.grpOptions.Location = New System.Drawing.Point(350, 37)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(270, 110)
        Me.grpOptions.TabIndex = 11
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'chkUseNewSubnetMask
        '
        Me.chkUseNewSubnetMask.Location = New System.Drawing.Point(50, 35)
        Me.chkUseNewSubnetMask.Name = "chkUseNewSubnetMask"
        Me.chkUseNewSubnetMask.Size = New System.Drawing.Size(95, 23)
        Me.chkUseNewSubnetMask.TabIndex = 10
        Me.chkUseNewSubnetMask.Text = "Subnet Mask:"
        '
        'chkUseNewIpPrefix
        '
        Me.chkUseNewIpPrefix.Location = New System.Drawing.Point(50, 15)
        Me.chkUseNewIpPrefix.Name = "chkUseNewIpPrefix"
        Me.chkUseNewIpPrefix.Size = New System.Drawing.Size(95, 23)
        Me.chkUseNewIpPrefix.TabIndex = 5
        Me.chkUseNewIpPrefix.Text = "New Ip Prefix: "
        '
        'btnApplyOptionChanges
        '
        Me.btnApplyOptionChanges.Location = New System.Drawing.Point(96, 70)
        Me.btnApplyOptionChanges.Name = "btnApplyOptionChanges"
        Me.btnApplyOptionChanges.Size = New System.Drawing.Size(96, 23)
        Me.btnApplyOptionChanges.TabIndex = 15
        Me.btnApplyOptionChanges.Text = "Apply Changes"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(232, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 20)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(200, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(8, 20)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(168, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 20)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtNewIp4
        '
        Me.txtNewIp4.Enabled = False
        Me.txtNewIp4.Location = New System.Drawing.Point(240, 15)
        Me.txtNewIp4.MaxLength = 3
        Me.txtNewIp4.Name = "txtNewIp4"
        Me.txtNewIp4.Size = New System.Drawing.Size(24, 20)
        Me.txtNewIp4.TabIndex = 9
        Me.txtNewIp4.TabStop = False
        '
        'txtNewIp3
        '
        Me.txtNewIp3.Location = New System.Drawing.Point(208, 15)
        Me.txtNewIp3.MaxLength = 3
        Me.txtNewIp3.Name = "txtNewIp3"
        Me.txtNewIp3.Size = New System.Drawing.Size(24, 20)
        Me.txtNewIp3.TabIndex = 8
        Me.txtNewIp3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNewIp2
        '
        Me.txtNewIp2.Location = New System.Drawing.Point(176, 15)
        Me.txtNewIp2.MaxLength = 3
        Me.txtNewIp2.Name = "txtNewIp2"
        Me.txtNewIp2.Size = New System.Drawing.Size(24, 20)
        Me.txtNewIp2.TabIndex = 7
        Me.txtNewIp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNewIp1
        '
        Me.txtNewIp1.Location = New System.Drawing.Point(144, 15)
        Me.txtNewIp1.MaxLength = 3
        Me.txtNewIp1.Name = "txtNewIp1"
        Me.txtNewIp1.Size = New System.Drawing.Size(24, 20)
        Me.txtNewIp1.TabIndex = 6
        Me.txtNewIp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDot3
        '
        Me.lblDot3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot3.Location = New System.Drawing.Point(232, 35)
        Me.lblDot3.Name = "lblDot3"
        Me.lblDot3.Size = New System.Drawing.Size(8, 20)
        Me.lblDot3.TabIndex = 6
        Me.lblDot3.Text = "."
        Me.lblDot3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblDot2
        '
        Me.lblDot2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot2.Location = New System.Drawing.Point(200, 35)
        Me.lblDot2.Name = "lblDot2"
        Me.lblDot2.Size = New System.Drawing.Size(8, 20)
        Me.lblDot2.TabIndex = 5
        Me.lblDot2.Text = "."
        Me.lblDot2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblDot1
        '
        Me.lblDot1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot1.Location = New System.Drawing.Point(168, 35)
        Me.lblDot1.Name = "lblDot1"
        Me.lblDot1.Size = New System.Drawing.Size(8, 20)
        Me.lblDot1.TabIndex = 4
        Me.lblDot1.Text = "."
        Me.lblDot1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtSubMask4
        '
        Me.txtSubMask4.Location = New System.Drawing.Point(240, 35)
        Me.txtSubMask4.MaxLength = 3
        Me.txtSubMask4.Name = "txtSubMask4"
        Me.txtSubMask4.Size = New System.Drawing.Size(24, 20)
        Me.txtSubMask4.TabIndex = 14
        Me.txtSubMask4.Text = "0"
        '
        'txtSubMask3
        '
        Me.txtSubMask3.Location = New System.Drawing.Point(208, 35)
        Me.txtSubMask3.MaxLength = 3
        Me.txtSubMask3.Name = "txtSubMask3"
        Me.txtSubMask3.Size = New System.Drawing.Size(24, 20)
        Me.txtSubMask3.TabIndex = 13
        Me.txtSubMask3.Text = "255"
        Me.txtSubMask3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSubMask2
        '
        Me.txtSubMask2.Location = New System.Drawing.Point(176, 35)
        Me.txtSubMask2.MaxLength = 3
        Me.txtSubMask2.Name = "txtSubMask2"
        Me.txtSubMask2.Size = New System.Drawing.Size(24, 20)
        Me.txtSubMask2.TabIndex = 12
        Me.txtSubMask2.Text = "255"
        Me.txtSubMask2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSubMask1
        '
        Me.txtSubMask1.Location = New System.Drawing.Point(144, 35)
        Me.txtSubMask1.MaxLength = 3
        Me.txtSubMask1.Name = "txtSubMask1"
        Me.txtSubMask1.Size = New System.Drawing.Size(24, 20)
        Me.txtSubMask1.TabIndex = 11
        Me.txtSubMask1.Text = "255"
        Me.txtSubMask1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpStatus
        '
        Me.grpStatus.Controls.Add(Me.txtStatus)
        Me.grpStatus.Location = New System.Drawing.Point(350, 152)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Size = New System.Drawing.Size(270, 260)
        Me.grpStatus.TabIndex = 12
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Status"
        '
        'txtStatus
        '
        Me.txtStatus.Enabled = False
        Me.txtStatus.Location = New System.Drawing.Point(10, 19)
        Me.txtStatus.MaxLength = 65535
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStatus.Size = New System.Drawing.Size(250, 230)
        Me.txtStatus.TabIndex = 0
        Me.txtStatus.TabStop = False
        '
        'chkDoIISFTP
        '
        Me.chkDoIISFTP.Enabled = False
        Me.chkDoIISFTP.Location = New System.Drawing.Point(190, 7)
        Me.chkDoIISFTP.Name = "chkDoIISFTP"
        Me.chkDoIISFTP.Size = New System.Drawing.Size(83, 24)
        Me.chkDoIISFTP.TabIndex = 2
        Me.chkDoIISFTP.Text = "MS FTP"
        '
        'chkDoIISSMTP
        '
        Me.chkDoIISSMTP.Enabled = False
        Me.chkDoIISSMTP.Location = New System.Drawing.Point(270, 7)
        Me.chkDoIISSMTP.Name = "chkDoIISSMTP"
        Me.chkDoIISSMTP.Size = New System.Drawing.Size(83, 24)
        Me.chkDoIISSMTP.TabIndex = 3
        Me.chkDoIISSMTP.Text = "MS SMTP"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 421)
        Me.Controls.Add(Me.chkDoIISSMTP)
        Me.Controls.Add(Me.chkDoIISFTP)
        Me.Controls.Add(Me.grpStatus)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.lblServerUses)
        Me.Controls.Add(Me.btnExecute)
        Me.Controls.Add(Me.chkDoImail)
        Me.Controls.Add(Me.chkDoIISWWW)
        Me.Controls.Add(Me.dgrdIpMap)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Windows IP Migration Tool"
        CType(Me.dgrdIpMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpStatus.ResumeLayout(False)
        Me.grpStatus.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
