<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicense))
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.btnRequest = New System.Windows.Forms.Button
        Me.btnFreeVersion = New System.Windows.Forms.Button
        Me.btnUpgrade = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlHaveLicense = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnFindLicense = New System.Windows.Forms.Button
        Me.btnIHaveLicense = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHaveLicense.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(3, 47)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(289, 81)
        Me.txtMessage.TabIndex = 0
        '
        'btnRequest
        '
        Me.btnRequest.Location = New System.Drawing.Point(3, 3)
        Me.btnRequest.Name = "btnRequest"
        Me.btnRequest.Size = New System.Drawing.Size(119, 23)
        Me.btnRequest.TabIndex = 1
        Me.btnRequest.Text = "Request License"
        Me.btnRequest.UseVisualStyleBackColor = True
        '
        'btnFreeVersion
        '
        Me.btnFreeVersion.BackColor = System.Drawing.SystemColors.Control
        Me.btnFreeVersion.Font = New System.Drawing.Font("Cooper Black", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreeVersion.Location = New System.Drawing.Point(228, 42)
        Me.btnFreeVersion.Name = "btnFreeVersion"
        Me.btnFreeVersion.Size = New System.Drawing.Size(172, 47)
        Me.btnFreeVersion.TabIndex = 2
        Me.btnFreeVersion.Text = "Free Version"
        Me.btnFreeVersion.UseVisualStyleBackColor = True
        '
        'btnUpgrade
        '
        Me.btnUpgrade.BackColor = System.Drawing.SystemColors.Control
        Me.btnUpgrade.Font = New System.Drawing.Font("Cooper Black", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpgrade.Location = New System.Drawing.Point(41, 42)
        Me.btnUpgrade.Name = "btnUpgrade"
        Me.btnUpgrade.Size = New System.Drawing.Size(172, 47)
        Me.btnUpgrade.TabIndex = 3
        Me.btnUpgrade.Text = "Upgrade"
        Me.btnUpgrade.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnUpgrade)
        Me.Panel1.Controls.Add(Me.btnFreeVersion)
        Me.Panel1.Location = New System.Drawing.Point(200, 244)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(437, 119)
        Me.Panel1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "The free version is limited to running 50 parts and requires an internet connecti" & _
            "on"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.ELBEVELStartPageBanner
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(748, 76)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'pnlHaveLicense
        '
        Me.pnlHaveLicense.BackColor = System.Drawing.Color.Transparent
        Me.pnlHaveLicense.Controls.Add(Me.Label2)
        Me.pnlHaveLicense.Controls.Add(Me.btnFindLicense)
        Me.pnlHaveLicense.Controls.Add(Me.btnRequest)
        Me.pnlHaveLicense.Controls.Add(Me.txtMessage)
        Me.pnlHaveLicense.Location = New System.Drawing.Point(12, 107)
        Me.pnlHaveLicense.Name = "pnlHaveLicense"
        Me.pnlHaveLicense.Size = New System.Drawing.Size(321, 131)
        Me.pnlHaveLicense.TabIndex = 6
        Me.pnlHaveLicense.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "License Problem"
        '
        'btnFindLicense
        '
        Me.btnFindLicense.Location = New System.Drawing.Point(128, 3)
        Me.btnFindLicense.Name = "btnFindLicense"
        Me.btnFindLicense.Size = New System.Drawing.Size(102, 23)
        Me.btnFindLicense.TabIndex = 2
        Me.btnFindLicense.Text = "Find License"
        Me.btnFindLicense.UseVisualStyleBackColor = True
        '
        'btnIHaveLicense
        '
        Me.btnIHaveLicense.Location = New System.Drawing.Point(12, 82)
        Me.btnIHaveLicense.Name = "btnIHaveLicense"
        Me.btnIHaveLicense.Size = New System.Drawing.Size(122, 23)
        Me.btnIHaveLicense.TabIndex = 7
        Me.btnIHaveLicense.Text = "I have a license"
        Me.btnIHaveLicense.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "lic"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "License Files|*.lic|All files|*.*"
        '
        'frmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.blue_gradient
        Me.ClientSize = New System.Drawing.Size(751, 580)
        Me.Controls.Add(Me.btnIHaveLicense)
        Me.Controls.Add(Me.pnlHaveLicense)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLicense"
        Me.Text = "License"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHaveLicense.ResumeLayout(False)
        Me.pnlHaveLicense.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnRequest As System.Windows.Forms.Button
    Friend WithEvents btnFreeVersion As System.Windows.Forms.Button
    Friend WithEvents btnUpgrade As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlHaveLicense As System.Windows.Forms.Panel
    Friend WithEvents btnIHaveLicense As System.Windows.Forms.Button
    Friend WithEvents btnFindLicense As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
