<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFluid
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
        Me.components = New System.ComponentModel.Container
        Me.rdbCreate = New System.Windows.Forms.RadioButton
        Me.rdbModify = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboTempUnits = New System.Windows.Forms.ComboBox
        Me.UnitGroupBox = New System.Windows.Forms.GroupBox
        Me.cboBetaUnits = New System.Windows.Forms.ComboBox
        Me.cboViscUnits = New System.Windows.Forms.ComboBox
        Me.cboKUnits = New System.Windows.Forms.ComboBox
        Me.cboCvUnits = New System.Windows.Forms.ComboBox
        Me.cboCpUnits = New System.Windows.Forms.ComboBox
        Me.cboDensityUnits = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dgvFluidProps = New System.Windows.Forms.DataGridView
        Me.Temperature = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Density = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Cp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Cv = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.K = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Viscosity = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Beta = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnPaste = New System.Windows.Forms.Button
        Me.cboFluid = New System.Windows.Forms.ComboBox
        Me.pnlCreate = New System.Windows.Forms.Panel
        Me.pnlModify = New System.Windows.Forms.Panel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtGasConst = New System.Windows.Forms.TextBox
        Me.cboGasConstUnits = New System.Windows.Forms.ComboBox
        Me.UnitGroupBox.SuspendLayout()
        CType(Me.dgvFluidProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCreate.SuspendLayout()
        Me.pnlModify.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdbCreate
        '
        Me.rdbCreate.AutoSize = True
        Me.rdbCreate.Checked = True
        Me.rdbCreate.Location = New System.Drawing.Point(46, 12)
        Me.rdbCreate.Name = "rdbCreate"
        Me.rdbCreate.Size = New System.Drawing.Size(56, 17)
        Me.rdbCreate.TabIndex = 0
        Me.rdbCreate.TabStop = True
        Me.rdbCreate.Text = "Create"
        Me.rdbCreate.UseVisualStyleBackColor = True
        '
        'rdbModify
        '
        Me.rdbModify.AutoSize = True
        Me.rdbModify.Location = New System.Drawing.Point(160, 12)
        Me.rdbModify.Name = "rdbModify"
        Me.rdbModify.Size = New System.Drawing.Size(56, 17)
        Me.rdbModify.TabIndex = 0
        Me.rdbModify.Text = "Modify"
        Me.rdbModify.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Temperature"
        Me.ToolTip1.SetToolTip(Me.Label1, "Temperature, Temp")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Density"
        Me.ToolTip1.SetToolTip(Me.Label2, "Density, Rho")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Cv (Specific Heat)"
        Me.ToolTip1.SetToolTip(Me.Label4, "Cv, Specific Heat Capacity at constant Volume")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Cp (Specific Heat)"
        Me.ToolTip1.SetToolTip(Me.Label3, "Cp, Specific Heat Capacity at constant Pressure")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "K (Thermal Conductivity)"
        Me.ToolTip1.SetToolTip(Me.Label5, "K, Thermal Conductivity")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Dynamic Viscosity"
        Me.ToolTip1.SetToolTip(Me.Label6, "Viscosity, Mu")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(153, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Beta (Thermal Expansion Coef)"
        Me.ToolTip1.SetToolTip(Me.Label7, "Beta, Thermal Expansion Coefficient")
        '
        'cboTempUnits
        '
        Me.cboTempUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTempUnits.FormattingEnabled = True
        Me.cboTempUnits.Location = New System.Drawing.Point(178, 23)
        Me.cboTempUnits.Name = "cboTempUnits"
        Me.cboTempUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboTempUnits.TabIndex = 2
        '
        'UnitGroupBox
        '
        Me.UnitGroupBox.Controls.Add(Me.cboBetaUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboViscUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboKUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboCvUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboCpUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboDensityUnits)
        Me.UnitGroupBox.Controls.Add(Me.cboTempUnits)
        Me.UnitGroupBox.Controls.Add(Me.Label7)
        Me.UnitGroupBox.Controls.Add(Me.Label6)
        Me.UnitGroupBox.Controls.Add(Me.Label5)
        Me.UnitGroupBox.Controls.Add(Me.Label3)
        Me.UnitGroupBox.Controls.Add(Me.Label4)
        Me.UnitGroupBox.Controls.Add(Me.Label2)
        Me.UnitGroupBox.Controls.Add(Me.Label1)
        Me.UnitGroupBox.Location = New System.Drawing.Point(12, 74)
        Me.UnitGroupBox.Name = "UnitGroupBox"
        Me.UnitGroupBox.Size = New System.Drawing.Size(379, 195)
        Me.UnitGroupBox.TabIndex = 2
        Me.UnitGroupBox.TabStop = False
        Me.UnitGroupBox.Text = "Units"
        '
        'cboBetaUnits
        '
        Me.cboBetaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBetaUnits.FormattingEnabled = True
        Me.cboBetaUnits.Location = New System.Drawing.Point(178, 167)
        Me.cboBetaUnits.Name = "cboBetaUnits"
        Me.cboBetaUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboBetaUnits.TabIndex = 2
        '
        'cboViscUnits
        '
        Me.cboViscUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViscUnits.FormattingEnabled = True
        Me.cboViscUnits.Location = New System.Drawing.Point(178, 143)
        Me.cboViscUnits.Name = "cboViscUnits"
        Me.cboViscUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboViscUnits.TabIndex = 2
        '
        'cboKUnits
        '
        Me.cboKUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKUnits.FormattingEnabled = True
        Me.cboKUnits.Location = New System.Drawing.Point(178, 119)
        Me.cboKUnits.Name = "cboKUnits"
        Me.cboKUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboKUnits.TabIndex = 2
        '
        'cboCvUnits
        '
        Me.cboCvUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCvUnits.FormattingEnabled = True
        Me.cboCvUnits.Location = New System.Drawing.Point(178, 95)
        Me.cboCvUnits.Name = "cboCvUnits"
        Me.cboCvUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboCvUnits.TabIndex = 2
        '
        'cboCpUnits
        '
        Me.cboCpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCpUnits.FormattingEnabled = True
        Me.cboCpUnits.Location = New System.Drawing.Point(178, 71)
        Me.cboCpUnits.Name = "cboCpUnits"
        Me.cboCpUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboCpUnits.TabIndex = 2
        '
        'cboDensityUnits
        '
        Me.cboDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDensityUnits.FormattingEnabled = True
        Me.cboDensityUnits.Location = New System.Drawing.Point(178, 47)
        Me.cboDensityUnits.Name = "cboDensityUnits"
        Me.cboDensityUnits.Size = New System.Drawing.Size(195, 21)
        Me.cboDensityUnits.TabIndex = 2
        '
        'dgvFluidProps
        '
        Me.dgvFluidProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFluidProps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Temperature, Me.Density, Me.Cp, Me.Cv, Me.K, Me.Viscosity, Me.Beta})
        Me.dgvFluidProps.Location = New System.Drawing.Point(12, 308)
        Me.dgvFluidProps.Name = "dgvFluidProps"
        Me.dgvFluidProps.RowHeadersWidth = 15
        Me.dgvFluidProps.Size = New System.Drawing.Size(467, 217)
        Me.dgvFluidProps.TabIndex = 3
        '
        'Temperature
        '
        Me.Temperature.HeaderText = "Temperature"
        Me.Temperature.Name = "Temperature"
        Me.Temperature.Width = 70
        '
        'Density
        '
        Me.Density.HeaderText = "Density"
        Me.Density.Name = "Density"
        Me.Density.Width = 60
        '
        'Cp
        '
        Me.Cp.HeaderText = "Cp"
        Me.Cp.Name = "Cp"
        Me.Cp.Width = 60
        '
        'Cv
        '
        Me.Cv.HeaderText = "Cv"
        Me.Cv.Name = "Cv"
        Me.Cv.Width = 60
        '
        'K
        '
        Me.K.HeaderText = "K"
        Me.K.Name = "K"
        Me.K.Width = 60
        '
        'Viscosity
        '
        Me.Viscosity.HeaderText = "Viscosity"
        Me.Viscosity.Name = "Viscosity"
        Me.Viscosity.Width = 60
        '
        'Beta
        '
        Me.Beta.HeaderText = "Beta"
        Me.Beta.Name = "Beta"
        Me.Beta.Width = 60
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(44, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(141, 20)
        Me.txtName.TabIndex = 5
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnClose.Location = New System.Drawing.Point(283, 541)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(93, 27)
        Me.btnClose.TabIndex = 82
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnApply.Location = New System.Drawing.Point(131, 541)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(93, 27)
        Me.btnApply.TabIndex = 81
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(409, 272)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(69, 23)
        Me.btnPaste.TabIndex = 83
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'cboFluid
        '
        Me.cboFluid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFluid.FormattingEnabled = True
        Me.cboFluid.Location = New System.Drawing.Point(12, 4)
        Me.cboFluid.Name = "cboFluid"
        Me.cboFluid.Size = New System.Drawing.Size(150, 21)
        Me.cboFluid.TabIndex = 84
        '
        'pnlCreate
        '
        Me.pnlCreate.Controls.Add(Me.Label8)
        Me.pnlCreate.Controls.Add(Me.txtName)
        Me.pnlCreate.Location = New System.Drawing.Point(34, 37)
        Me.pnlCreate.Name = "pnlCreate"
        Me.pnlCreate.Size = New System.Drawing.Size(200, 31)
        Me.pnlCreate.TabIndex = 85
        '
        'pnlModify
        '
        Me.pnlModify.Controls.Add(Me.cboFluid)
        Me.pnlModify.Location = New System.Drawing.Point(271, 37)
        Me.pnlModify.Name = "pnlModify"
        Me.pnlModify.Size = New System.Drawing.Size(165, 31)
        Me.pnlModify.TabIndex = 86
        Me.pnlModify.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(465, 24)
        Me.MenuStrip1.TabIndex = 87
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(409, 241)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(69, 23)
        Me.btnClear.TabIndex = 88
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDelete.Location = New System.Drawing.Point(292, 7)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(93, 27)
        Me.btnDelete.TabIndex = 81
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(31, 282)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 89
        Me.Label9.Text = "Gas Constant"
        '
        'txtGasConst
        '
        Me.txtGasConst.Location = New System.Drawing.Point(108, 279)
        Me.txtGasConst.Name = "txtGasConst"
        Me.txtGasConst.Size = New System.Drawing.Size(111, 20)
        Me.txtGasConst.TabIndex = 90
        '
        'cboGasConstUnits
        '
        Me.cboGasConstUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGasConstUnits.FormattingEnabled = True
        Me.cboGasConstUnits.Location = New System.Drawing.Point(225, 279)
        Me.cboGasConstUnits.Name = "cboGasConstUnits"
        Me.cboGasConstUnits.Size = New System.Drawing.Size(160, 21)
        Me.cboGasConstUnits.TabIndex = 91
        '
        'frmFluid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(490, 597)
        Me.Controls.Add(Me.cboGasConstUnits)
        Me.Controls.Add(Me.txtGasConst)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.pnlModify)
        Me.Controls.Add(Me.pnlCreate)
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.dgvFluidProps)
        Me.Controls.Add(Me.UnitGroupBox)
        Me.Controls.Add(Me.rdbModify)
        Me.Controls.Add(Me.rdbCreate)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmFluid"
        Me.Text = "Fluids"
        Me.UnitGroupBox.ResumeLayout(False)
        Me.UnitGroupBox.PerformLayout()
        CType(Me.dgvFluidProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCreate.ResumeLayout(False)
        Me.pnlCreate.PerformLayout()
        Me.pnlModify.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModify As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboTempUnits As System.Windows.Forms.ComboBox
    Friend WithEvents UnitGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents cboBetaUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboViscUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboKUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboCvUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboCpUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboDensityUnits As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dgvFluidProps As System.Windows.Forms.DataGridView
    Friend WithEvents Temperature As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Density As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents K As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Viscosity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Beta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents cboFluid As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCreate As System.Windows.Forms.Panel
    Friend WithEvents pnlModify As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGasConst As System.Windows.Forms.TextBox
    Friend WithEvents cboGasConstUnits As System.Windows.Forms.ComboBox
End Class
