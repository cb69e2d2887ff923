<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlColorKey
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.picbox = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlApply = New System.Windows.Forms.Panel
        Me.btnApply = New System.Windows.Forms.Button
        Me.pnlUser = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMax = New System.Windows.Forms.TextBox
        Me.txtMin = New System.Windows.Forms.TextBox
        Me.pnlOption = New System.Windows.Forms.Panel
        Me.rdbUser = New System.Windows.Forms.RadioButton
        Me.rdbModel = New System.Windows.Forms.RadioButton
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlApply.SuspendLayout()
        Me.pnlUser.SuspendLayout()
        Me.pnlOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'picbox
        '
        Me.picbox.BackColor = System.Drawing.Color.Black
        Me.picbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.picbox.Location = New System.Drawing.Point(0, 0)
        Me.picbox.Name = "picbox"
        Me.picbox.Size = New System.Drawing.Size(120, 43)
        Me.picbox.TabIndex = 0
        Me.picbox.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.pnlApply)
        Me.Panel1.Controls.Add(Me.pnlUser)
        Me.Panel1.Controls.Add(Me.pnlOption)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(120, 129)
        Me.Panel1.TabIndex = 1
        '
        'pnlApply
        '
        Me.pnlApply.Controls.Add(Me.btnApply)
        Me.pnlApply.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlApply.Location = New System.Drawing.Point(0, 99)
        Me.pnlApply.Name = "pnlApply"
        Me.pnlApply.Size = New System.Drawing.Size(120, 30)
        Me.pnlApply.TabIndex = 5
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(3, 3)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'pnlUser
        '
        Me.pnlUser.Controls.Add(Me.Label2)
        Me.pnlUser.Controls.Add(Me.Label1)
        Me.pnlUser.Controls.Add(Me.txtMax)
        Me.pnlUser.Controls.Add(Me.txtMin)
        Me.pnlUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUser.Location = New System.Drawing.Point(0, 46)
        Me.pnlUser.Name = "pnlUser"
        Me.pnlUser.Size = New System.Drawing.Size(120, 53)
        Me.pnlUser.TabIndex = 4
        Me.pnlUser.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Max"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Min"
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(33, 30)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(82, 20)
        Me.txtMax.TabIndex = 0
        '
        'txtMin
        '
        Me.txtMin.Location = New System.Drawing.Point(33, 4)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(82, 20)
        Me.txtMin.TabIndex = 0
        '
        'pnlOption
        '
        Me.pnlOption.Controls.Add(Me.rdbUser)
        Me.pnlOption.Controls.Add(Me.rdbModel)
        Me.pnlOption.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOption.Location = New System.Drawing.Point(0, 0)
        Me.pnlOption.Name = "pnlOption"
        Me.pnlOption.Size = New System.Drawing.Size(120, 46)
        Me.pnlOption.TabIndex = 3
        '
        'rdbUser
        '
        Me.rdbUser.AutoSize = True
        Me.rdbUser.Location = New System.Drawing.Point(6, 23)
        Me.rdbUser.Name = "rdbUser"
        Me.rdbUser.Size = New System.Drawing.Size(47, 17)
        Me.rdbUser.TabIndex = 1
        Me.rdbUser.Text = "User"
        Me.rdbUser.UseVisualStyleBackColor = True
        '
        'rdbModel
        '
        Me.rdbModel.AutoSize = True
        Me.rdbModel.Checked = True
        Me.rdbModel.Location = New System.Drawing.Point(6, 3)
        Me.rdbModel.Name = "rdbModel"
        Me.rdbModel.Size = New System.Drawing.Size(54, 17)
        Me.rdbModel.TabIndex = 0
        Me.rdbModel.TabStop = True
        Me.rdbModel.Text = "Model"
        Me.rdbModel.UseVisualStyleBackColor = True
        '
        'ctlColorKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picbox)
        Me.MinimumSize = New System.Drawing.Size(120, 0)
        Me.Name = "ctlColorKey"
        Me.Size = New System.Drawing.Size(120, 172)
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlApply.ResumeLayout(False)
        Me.pnlUser.ResumeLayout(False)
        Me.pnlUser.PerformLayout()
        Me.pnlOption.ResumeLayout(False)
        Me.pnlOption.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picbox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlUser As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents txtMin As System.Windows.Forms.TextBox
    Friend WithEvents pnlOption As System.Windows.Forms.Panel
    Friend WithEvents rdbUser As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModel As System.Windows.Forms.RadioButton
    Friend WithEvents pnlApply As System.Windows.Forms.Panel
    Friend WithEvents btnApply As System.Windows.Forms.Button

End Class
