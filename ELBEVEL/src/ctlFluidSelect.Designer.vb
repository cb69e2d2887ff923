<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFluidSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.rdbLibraryFluids = New System.Windows.Forms.RadioButton()
        Me.rdbMixture = New System.Windows.Forms.RadioButton()
        Me.rdbUserFluids = New System.Windows.Forms.RadioButton()
        Me.pnlLibFluids = New System.Windows.Forms.Panel()
        Me.btnSelectFluid = New System.Windows.Forms.Button()
        Me.treeLibFluids = New System.Windows.Forms.TreeView()
        Me.pnlOption = New System.Windows.Forms.Panel()
        Me.pnlUserFluid = New System.Windows.Forms.Panel()
        Me.btnSelectUserFluid = New System.Windows.Forms.Button()
        Me.lboxUserFluids = New System.Windows.Forms.ListBox()
        Me.pnlMixFluid = New System.Windows.Forms.Panel()
        Me.txtMixName = New System.Windows.Forms.TextBox()
        Me.chkMixName = New System.Windows.Forms.CheckBox()
        Me.CtlFluidMix1 = New ELBEVEL.ctlFluidMix()
        Me.btnSelectMixtureFluid = New System.Windows.Forms.Button()
        Me.pnlLibFluids.SuspendLayout()
        Me.pnlOption.SuspendLayout()
        Me.pnlUserFluid.SuspendLayout()
        Me.pnlMixFluid.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdbLibraryFluids
        '
        Me.rdbLibraryFluids.AutoSize = True
        Me.rdbLibraryFluids.Checked = True
        Me.rdbLibraryFluids.Location = New System.Drawing.Point(6, 3)
        Me.rdbLibraryFluids.Name = "rdbLibraryFluids"
        Me.rdbLibraryFluids.Size = New System.Drawing.Size(86, 17)
        Me.rdbLibraryFluids.TabIndex = 0
        Me.rdbLibraryFluids.TabStop = True
        Me.rdbLibraryFluids.Text = "Library Fluids"
        Me.rdbLibraryFluids.UseVisualStyleBackColor = True
        '
        'rdbMixture
        '
        Me.rdbMixture.AutoSize = True
        Me.rdbMixture.Location = New System.Drawing.Point(98, 3)
        Me.rdbMixture.Name = "rdbMixture"
        Me.rdbMixture.Size = New System.Drawing.Size(59, 17)
        Me.rdbMixture.TabIndex = 0
        Me.rdbMixture.Text = "Mixture"
        Me.rdbMixture.UseVisualStyleBackColor = True
        '
        'rdbUserFluids
        '
        Me.rdbUserFluids.AutoSize = True
        Me.rdbUserFluids.Location = New System.Drawing.Point(163, 3)
        Me.rdbUserFluids.Name = "rdbUserFluids"
        Me.rdbUserFluids.Size = New System.Drawing.Size(77, 17)
        Me.rdbUserFluids.TabIndex = 0
        Me.rdbUserFluids.Text = "User Fluids"
        Me.rdbUserFluids.UseVisualStyleBackColor = True
        '
        'pnlLibFluids
        '
        Me.pnlLibFluids.Controls.Add(Me.btnSelectFluid)
        Me.pnlLibFluids.Controls.Add(Me.treeLibFluids)
        Me.pnlLibFluids.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLibFluids.Location = New System.Drawing.Point(0, 28)
        Me.pnlLibFluids.Name = "pnlLibFluids"
        Me.pnlLibFluids.Size = New System.Drawing.Size(254, 257)
        Me.pnlLibFluids.TabIndex = 1
        '
        'btnSelectFluid
        '
        Me.btnSelectFluid.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelectFluid.Location = New System.Drawing.Point(74, 223)
        Me.btnSelectFluid.Name = "btnSelectFluid"
        Me.btnSelectFluid.Size = New System.Drawing.Size(96, 31)
        Me.btnSelectFluid.TabIndex = 2
        Me.btnSelectFluid.Text = "Select Fluid"
        Me.btnSelectFluid.UseVisualStyleBackColor = True
        '
        'treeLibFluids
        '
        Me.treeLibFluids.Location = New System.Drawing.Point(3, 3)
        Me.treeLibFluids.Name = "treeLibFluids"
        Me.treeLibFluids.Size = New System.Drawing.Size(228, 214)
        Me.treeLibFluids.TabIndex = 0
        '
        'pnlOption
        '
        Me.pnlOption.Controls.Add(Me.rdbMixture)
        Me.pnlOption.Controls.Add(Me.rdbLibraryFluids)
        Me.pnlOption.Controls.Add(Me.rdbUserFluids)
        Me.pnlOption.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOption.Location = New System.Drawing.Point(0, 0)
        Me.pnlOption.Name = "pnlOption"
        Me.pnlOption.Size = New System.Drawing.Size(254, 28)
        Me.pnlOption.TabIndex = 2
        '
        'pnlUserFluid
        '
        Me.pnlUserFluid.Controls.Add(Me.btnSelectUserFluid)
        Me.pnlUserFluid.Controls.Add(Me.lboxUserFluids)
        Me.pnlUserFluid.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUserFluid.Location = New System.Drawing.Point(0, 285)
        Me.pnlUserFluid.Name = "pnlUserFluid"
        Me.pnlUserFluid.Size = New System.Drawing.Size(254, 228)
        Me.pnlUserFluid.TabIndex = 3
        Me.pnlUserFluid.Visible = False
        '
        'btnSelectUserFluid
        '
        Me.btnSelectUserFluid.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelectUserFluid.Location = New System.Drawing.Point(74, 190)
        Me.btnSelectUserFluid.Name = "btnSelectUserFluid"
        Me.btnSelectUserFluid.Size = New System.Drawing.Size(96, 31)
        Me.btnSelectUserFluid.TabIndex = 3
        Me.btnSelectUserFluid.Text = "Select Fluid"
        Me.btnSelectUserFluid.UseVisualStyleBackColor = True
        '
        'lboxUserFluids
        '
        Me.lboxUserFluids.FormattingEnabled = True
        Me.lboxUserFluids.Location = New System.Drawing.Point(8, 11)
        Me.lboxUserFluids.Name = "lboxUserFluids"
        Me.lboxUserFluids.Size = New System.Drawing.Size(222, 173)
        Me.lboxUserFluids.TabIndex = 0
        '
        'pnlMixFluid
        '
        Me.pnlMixFluid.Controls.Add(Me.txtMixName)
        Me.pnlMixFluid.Controls.Add(Me.chkMixName)
        Me.pnlMixFluid.Controls.Add(Me.CtlFluidMix1)
        Me.pnlMixFluid.Controls.Add(Me.btnSelectMixtureFluid)
        Me.pnlMixFluid.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMixFluid.Location = New System.Drawing.Point(0, 513)
        Me.pnlMixFluid.Name = "pnlMixFluid"
        Me.pnlMixFluid.Size = New System.Drawing.Size(254, 462)
        Me.pnlMixFluid.TabIndex = 4
        Me.pnlMixFluid.Visible = False
        '
        'txtMixName
        '
        Me.txtMixName.Enabled = False
        Me.txtMixName.Location = New System.Drawing.Point(119, 393)
        Me.txtMixName.Name = "txtMixName"
        Me.txtMixName.Size = New System.Drawing.Size(100, 20)
        Me.txtMixName.TabIndex = 6
        '
        'chkMixName
        '
        Me.chkMixName.AutoSize = True
        Me.chkMixName.Location = New System.Drawing.Point(21, 395)
        Me.chkMixName.Name = "chkMixName"
        Me.chkMixName.Size = New System.Drawing.Size(92, 17)
        Me.chkMixName.TabIndex = 5
        Me.chkMixName.Text = "Set Mix Name"
        Me.chkMixName.UseVisualStyleBackColor = True
        '
        'CtlFluidMix1
        '
        Me.CtlFluidMix1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtlFluidMix1.Location = New System.Drawing.Point(10, 6)
        Me.CtlFluidMix1.Name = "CtlFluidMix1"
        Me.CtlFluidMix1.Size = New System.Drawing.Size(230, 374)
        Me.CtlFluidMix1.TabIndex = 4
        '
        'btnSelectMixtureFluid
        '
        Me.btnSelectMixtureFluid.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelectMixtureFluid.Location = New System.Drawing.Point(74, 428)
        Me.btnSelectMixtureFluid.Name = "btnSelectMixtureFluid"
        Me.btnSelectMixtureFluid.Size = New System.Drawing.Size(96, 31)
        Me.btnSelectMixtureFluid.TabIndex = 3
        Me.btnSelectMixtureFluid.Text = "Select Fluid"
        Me.btnSelectMixtureFluid.UseVisualStyleBackColor = True
        '
        'ctlFluidSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlMixFluid)
        Me.Controls.Add(Me.pnlUserFluid)
        Me.Controls.Add(Me.pnlLibFluids)
        Me.Controls.Add(Me.pnlOption)
        Me.Name = "ctlFluidSelect"
        Me.Size = New System.Drawing.Size(254, 978)
        Me.pnlLibFluids.ResumeLayout(False)
        Me.pnlOption.ResumeLayout(False)
        Me.pnlOption.PerformLayout()
        Me.pnlUserFluid.ResumeLayout(False)
        Me.pnlMixFluid.ResumeLayout(False)
        Me.pnlMixFluid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdbLibraryFluids As System.Windows.Forms.RadioButton
    Friend WithEvents rdbMixture As System.Windows.Forms.RadioButton
    Friend WithEvents rdbUserFluids As System.Windows.Forms.RadioButton
    Friend WithEvents pnlLibFluids As System.Windows.Forms.Panel
    Friend WithEvents treeLibFluids As System.Windows.Forms.TreeView
    Friend WithEvents btnSelectFluid As System.Windows.Forms.Button
    Friend WithEvents pnlOption As System.Windows.Forms.Panel
    Friend WithEvents pnlUserFluid As System.Windows.Forms.Panel
    Friend WithEvents lboxUserFluids As System.Windows.Forms.ListBox
    Friend WithEvents btnSelectUserFluid As System.Windows.Forms.Button
    Friend WithEvents pnlMixFluid As System.Windows.Forms.Panel
    Friend WithEvents btnSelectMixtureFluid As System.Windows.Forms.Button
    Friend WithEvents CtlFluidMix1 As ELBEVEL.ctlFluidMix
    Friend WithEvents txtMixName As System.Windows.Forms.TextBox
    Friend WithEvents chkMixName As System.Windows.Forms.CheckBox

End Class
