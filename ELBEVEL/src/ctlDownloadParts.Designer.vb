<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDownloadParts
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
        Me.btnCheckForOnlineParts = New System.Windows.Forms.Button
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.chkStandard = New System.Windows.Forms.CheckBox
        Me.chkUser = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnCheckForOnlineParts
        '
        Me.btnCheckForOnlineParts.Location = New System.Drawing.Point(19, 28)
        Me.btnCheckForOnlineParts.Name = "btnCheckForOnlineParts"
        Me.btnCheckForOnlineParts.Size = New System.Drawing.Size(150, 23)
        Me.btnCheckForOnlineParts.TabIndex = 0
        Me.btnCheckForOnlineParts.Text = "Check for Online Parts"
        Me.btnCheckForOnlineParts.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(19, 57)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(150, 139)
        Me.CheckedListBox1.TabIndex = 1
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(19, 202)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(150, 23)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "Download Checked"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'chkStandard
        '
        Me.chkStandard.AutoSize = True
        Me.chkStandard.Checked = True
        Me.chkStandard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStandard.Location = New System.Drawing.Point(19, 5)
        Me.chkStandard.Name = "chkStandard"
        Me.chkStandard.Size = New System.Drawing.Size(69, 17)
        Me.chkStandard.TabIndex = 3
        Me.chkStandard.Text = "Standard"
        Me.chkStandard.UseVisualStyleBackColor = True
        '
        'chkUser
        '
        Me.chkUser.AutoSize = True
        Me.chkUser.Location = New System.Drawing.Point(100, 5)
        Me.chkUser.Name = "chkUser"
        Me.chkUser.Size = New System.Drawing.Size(48, 17)
        Me.chkUser.TabIndex = 3
        Me.chkUser.Text = "User"
        Me.chkUser.UseVisualStyleBackColor = True
        '
        'ctlDownloadParts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkUser)
        Me.Controls.Add(Me.chkStandard)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.btnCheckForOnlineParts)
        Me.Name = "ctlDownloadParts"
        Me.Size = New System.Drawing.Size(186, 244)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCheckForOnlineParts As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents chkStandard As System.Windows.Forms.CheckBox
    Friend WithEvents chkUser As System.Windows.Forms.CheckBox
End Class
