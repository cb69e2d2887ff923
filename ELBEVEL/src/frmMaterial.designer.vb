<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaterial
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
        Me.pnlModify = New System.Windows.Forms.Panel()
        Me.cboMat = New System.Windows.Forms.ComboBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.pnlCreate = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.rdbModify = New System.Windows.Forms.RadioButton()
        Me.rdbCreate = New System.Windows.Forms.RadioButton()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.dgvMatProps = New System.Windows.Forms.DataGridView()
        Me.Temperature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.K = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitGroupBox = New System.Windows.Forms.GroupBox()
        Me.cboKUnitsVar = New System.Windows.Forms.ComboBox()
        Me.cboCpUnitsVar = New System.Windows.Forms.ComboBox()
        Me.cboTempUnits = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDensityUnits = New System.Windows.Forms.ComboBox()
        Me.grpTempDep = New System.Windows.Forms.GroupBox()
        Me.rdbVariable = New System.Windows.Forms.RadioButton()
        Me.rdbConstant = New System.Windows.Forms.RadioButton()
        Me.grpDensity = New System.Windows.Forms.GroupBox()
        Me.txtRho = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpNoTempDep = New System.Windows.Forms.GroupBox()
        Me.txtK = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboKUnitsCns = New System.Windows.Forms.ComboBox()
        Me.txtSpecificHeat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboCpUnitsCns = New System.Windows.Forms.ComboBox()
        Me.pnlVariable = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.pnlModify.SuspendLayout()
        Me.pnlCreate.SuspendLayout()
        CType(Me.dgvMatProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UnitGroupBox.SuspendLayout()
        Me.grpTempDep.SuspendLayout()
        Me.grpDensity.SuspendLayout()
        Me.grpNoTempDep.SuspendLayout()
        Me.pnlVariable.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlModify
        '
        Me.pnlModify.Controls.Add(Me.cboMat)
        Me.pnlModify.Controls.Add(Me.btnDelete)
        Me.pnlModify.Location = New System.Drawing.Point(253, 37)
        Me.pnlModify.Name = "pnlModify"
        Me.pnlModify.Size = New System.Drawing.Size(267, 31)
        Me.pnlModify.TabIndex = 90
        Me.pnlModify.Visible = False
        '
        'cboMat
        '
        Me.cboMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMat.FormattingEnabled = True
        Me.cboMat.Location = New System.Drawing.Point(12, 4)
        Me.cboMat.Name = "cboMat"
        Me.cboMat.Size = New System.Drawing.Size(150, 21)
        Me.cboMat.TabIndex = 84
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDelete.Location = New System.Drawing.Point(168, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(87, 21)
        Me.btnDelete.TabIndex = 94
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'pnlCreate
        '
        Me.pnlCreate.Controls.Add(Me.Label8)
        Me.pnlCreate.Controls.Add(Me.txtName)
        Me.pnlCreate.Location = New System.Drawing.Point(16, 37)
        Me.pnlCreate.Name = "pnlCreate"
        Me.pnlCreate.Size = New System.Drawing.Size(200, 31)
        Me.pnlCreate.TabIndex = 89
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
        'rdbModify
        '
        Me.rdbModify.AutoSize = True
        Me.rdbModify.Location = New System.Drawing.Point(142, 12)
        Me.rdbModify.Name = "rdbModify"
        Me.rdbModify.Size = New System.Drawing.Size(56, 17)
        Me.rdbModify.TabIndex = 87
        Me.rdbModify.Text = "Modify"
        Me.rdbModify.UseVisualStyleBackColor = True
        '
        'rdbCreate
        '
        Me.rdbCreate.AutoSize = True
        Me.rdbCreate.Checked = True
        Me.rdbCreate.Location = New System.Drawing.Point(28, 12)
        Me.rdbCreate.Name = "rdbCreate"
        Me.rdbCreate.Size = New System.Drawing.Size(56, 17)
        Me.rdbCreate.TabIndex = 88
        Me.rdbCreate.TabStop = True
        Me.rdbCreate.Text = "Create"
        Me.rdbCreate.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnClose.Location = New System.Drawing.Point(146, 11)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(93, 27)
        Me.btnClose.TabIndex = 95
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnApply.Location = New System.Drawing.Point(34, 11)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(93, 27)
        Me.btnApply.TabIndex = 93
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'dgvMatProps
        '
        Me.dgvMatProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMatProps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Temperature, Me.Cp, Me.K})
        Me.dgvMatProps.Location = New System.Drawing.Point(3, 125)
        Me.dgvMatProps.Name = "dgvMatProps"
        Me.dgvMatProps.RowHeadersWidth = 15
        Me.dgvMatProps.Size = New System.Drawing.Size(269, 217)
        Me.dgvMatProps.TabIndex = 92
        '
        'Temperature
        '
        Me.Temperature.HeaderText = "Temperature"
        Me.Temperature.Name = "Temperature"
        Me.Temperature.Width = 85
        '
        'Cp
        '
        Me.Cp.HeaderText = "Cp"
        Me.Cp.Name = "Cp"
        Me.Cp.Width = 85
        '
        'K
        '
        Me.K.HeaderText = "k"
        Me.K.Name = "K"
        Me.K.Width = 85
        '
        'UnitGroupBox
        '
        Me.UnitGroupBox.Controls.Add(Me.cboKUnitsVar)
        Me.UnitGroupBox.Controls.Add(Me.cboCpUnitsVar)
        Me.UnitGroupBox.Controls.Add(Me.cboTempUnits)
        Me.UnitGroupBox.Controls.Add(Me.Label5)
        Me.UnitGroupBox.Controls.Add(Me.Label3)
        Me.UnitGroupBox.Controls.Add(Me.Label1)
        Me.UnitGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.UnitGroupBox.Name = "UnitGroupBox"
        Me.UnitGroupBox.Size = New System.Drawing.Size(281, 99)
        Me.UnitGroupBox.TabIndex = 91
        Me.UnitGroupBox.TabStop = False
        Me.UnitGroupBox.Text = "Units"
        '
        'cboKUnitsVar
        '
        Me.cboKUnitsVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKUnitsVar.Enabled = False
        Me.cboKUnitsVar.FormattingEnabled = True
        Me.cboKUnitsVar.Location = New System.Drawing.Point(148, 69)
        Me.cboKUnitsVar.Name = "cboKUnitsVar"
        Me.cboKUnitsVar.Size = New System.Drawing.Size(121, 21)
        Me.cboKUnitsVar.TabIndex = 2
        '
        'cboCpUnitsVar
        '
        Me.cboCpUnitsVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCpUnitsVar.Enabled = False
        Me.cboCpUnitsVar.FormattingEnabled = True
        Me.cboCpUnitsVar.Location = New System.Drawing.Point(148, 44)
        Me.cboCpUnitsVar.Name = "cboCpUnitsVar"
        Me.cboCpUnitsVar.Size = New System.Drawing.Size(121, 21)
        Me.cboCpUnitsVar.TabIndex = 2
        '
        'cboTempUnits
        '
        Me.cboTempUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTempUnits.Enabled = False
        Me.cboTempUnits.FormattingEnabled = True
        Me.cboTempUnits.Location = New System.Drawing.Point(148, 18)
        Me.cboTempUnits.Name = "cboTempUnits"
        Me.cboTempUnits.Size = New System.Drawing.Size(121, 21)
        Me.cboTempUnits.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "K (Thermal Conductivity)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Cp (Specific Heat)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Temperature"
        '
        'cboDensityUnits
        '
        Me.cboDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDensityUnits.Enabled = False
        Me.cboDensityUnits.FormattingEnabled = True
        Me.cboDensityUnits.Location = New System.Drawing.Point(151, 17)
        Me.cboDensityUnits.Name = "cboDensityUnits"
        Me.cboDensityUnits.Size = New System.Drawing.Size(121, 21)
        Me.cboDensityUnits.TabIndex = 2
        '
        'grpTempDep
        '
        Me.grpTempDep.Controls.Add(Me.rdbVariable)
        Me.grpTempDep.Controls.Add(Me.rdbConstant)
        Me.grpTempDep.Location = New System.Drawing.Point(12, 130)
        Me.grpTempDep.Name = "grpTempDep"
        Me.grpTempDep.Size = New System.Drawing.Size(277, 46)
        Me.grpTempDep.TabIndex = 96
        Me.grpTempDep.TabStop = False
        Me.grpTempDep.Text = "Temperature Dependence"
        '
        'rdbVariable
        '
        Me.rdbVariable.AutoSize = True
        Me.rdbVariable.Location = New System.Drawing.Point(147, 19)
        Me.rdbVariable.Name = "rdbVariable"
        Me.rdbVariable.Size = New System.Drawing.Size(63, 17)
        Me.rdbVariable.TabIndex = 0
        Me.rdbVariable.Text = "Variable"
        Me.rdbVariable.UseVisualStyleBackColor = True
        '
        'rdbConstant
        '
        Me.rdbConstant.AutoSize = True
        Me.rdbConstant.Checked = True
        Me.rdbConstant.Location = New System.Drawing.Point(31, 19)
        Me.rdbConstant.Name = "rdbConstant"
        Me.rdbConstant.Size = New System.Drawing.Size(67, 17)
        Me.rdbConstant.TabIndex = 0
        Me.rdbConstant.TabStop = True
        Me.rdbConstant.Text = "Constant"
        Me.rdbConstant.UseVisualStyleBackColor = True
        '
        'grpDensity
        '
        Me.grpDensity.Controls.Add(Me.txtRho)
        Me.grpDensity.Controls.Add(Me.Label4)
        Me.grpDensity.Controls.Add(Me.cboDensityUnits)
        Me.grpDensity.Location = New System.Drawing.Point(12, 74)
        Me.grpDensity.Name = "grpDensity"
        Me.grpDensity.Size = New System.Drawing.Size(277, 50)
        Me.grpDensity.TabIndex = 97
        Me.grpDensity.TabStop = False
        Me.grpDensity.Text = "Density"
        '
        'txtRho
        '
        Me.txtRho.Location = New System.Drawing.Point(45, 17)
        Me.txtRho.Name = "txtRho"
        Me.txtRho.Size = New System.Drawing.Size(100, 20)
        Me.txtRho.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Rho"
        '
        'grpNoTempDep
        '
        Me.grpNoTempDep.Controls.Add(Me.txtK)
        Me.grpNoTempDep.Controls.Add(Me.Label6)
        Me.grpNoTempDep.Controls.Add(Me.cboKUnitsCns)
        Me.grpNoTempDep.Controls.Add(Me.txtSpecificHeat)
        Me.grpNoTempDep.Controls.Add(Me.Label2)
        Me.grpNoTempDep.Controls.Add(Me.cboCpUnitsCns)
        Me.grpNoTempDep.Location = New System.Drawing.Point(8, 182)
        Me.grpNoTempDep.Name = "grpNoTempDep"
        Me.grpNoTempDep.Size = New System.Drawing.Size(281, 87)
        Me.grpNoTempDep.TabIndex = 98
        Me.grpNoTempDep.TabStop = False
        Me.grpNoTempDep.Text = "Specific Heat / Thermal Conductivity"
        '
        'txtK
        '
        Me.txtK.Location = New System.Drawing.Point(43, 50)
        Me.txtK.Name = "txtK"
        Me.txtK.Size = New System.Drawing.Size(100, 20)
        Me.txtK.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "k"
        '
        'cboKUnitsCns
        '
        Me.cboKUnitsCns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKUnitsCns.Enabled = False
        Me.cboKUnitsCns.FormattingEnabled = True
        Me.cboKUnitsCns.Location = New System.Drawing.Point(149, 50)
        Me.cboKUnitsCns.Name = "cboKUnitsCns"
        Me.cboKUnitsCns.Size = New System.Drawing.Size(121, 21)
        Me.cboKUnitsCns.TabIndex = 8
        '
        'txtSpecificHeat
        '
        Me.txtSpecificHeat.Location = New System.Drawing.Point(43, 24)
        Me.txtSpecificHeat.Name = "txtSpecificHeat"
        Me.txtSpecificHeat.Size = New System.Drawing.Size(100, 20)
        Me.txtSpecificHeat.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Cp"
        '
        'cboCpUnitsCns
        '
        Me.cboCpUnitsCns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCpUnitsCns.Enabled = False
        Me.cboCpUnitsCns.FormattingEnabled = True
        Me.cboCpUnitsCns.Location = New System.Drawing.Point(149, 24)
        Me.cboCpUnitsCns.Name = "cboCpUnitsCns"
        Me.cboCpUnitsCns.Size = New System.Drawing.Size(121, 21)
        Me.cboCpUnitsCns.TabIndex = 5
        '
        'pnlVariable
        '
        Me.pnlVariable.Controls.Add(Me.btnPaste)
        Me.pnlVariable.Controls.Add(Me.UnitGroupBox)
        Me.pnlVariable.Controls.Add(Me.dgvMatProps)
        Me.pnlVariable.Location = New System.Drawing.Point(8, 342)
        Me.pnlVariable.Name = "pnlVariable"
        Me.pnlVariable.Size = New System.Drawing.Size(295, 349)
        Me.pnlVariable.TabIndex = 99
        Me.pnlVariable.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnApply)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Location = New System.Drawing.Point(17, 275)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(267, 49)
        Me.pnlBottom.TabIndex = 100
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(197, 99)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(75, 23)
        Me.btnPaste.TabIndex = 93
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'frmMaterial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(732, 693)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlVariable)
        Me.Controls.Add(Me.grpNoTempDep)
        Me.Controls.Add(Me.grpDensity)
        Me.Controls.Add(Me.grpTempDep)
        Me.Controls.Add(Me.pnlModify)
        Me.Controls.Add(Me.pnlCreate)
        Me.Controls.Add(Me.rdbModify)
        Me.Controls.Add(Me.rdbCreate)
        Me.Name = "frmMaterial"
        Me.Text = "Materials"
        Me.pnlModify.ResumeLayout(False)
        Me.pnlCreate.ResumeLayout(False)
        Me.pnlCreate.PerformLayout()
        CType(Me.dgvMatProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UnitGroupBox.ResumeLayout(False)
        Me.UnitGroupBox.PerformLayout()
        Me.grpTempDep.ResumeLayout(False)
        Me.grpTempDep.PerformLayout()
        Me.grpDensity.ResumeLayout(False)
        Me.grpDensity.PerformLayout()
        Me.grpNoTempDep.ResumeLayout(False)
        Me.grpNoTempDep.PerformLayout()
        Me.pnlVariable.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlModify As System.Windows.Forms.Panel
    Friend WithEvents cboMat As System.Windows.Forms.ComboBox
    Friend WithEvents pnlCreate As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents rdbModify As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents dgvMatProps As System.Windows.Forms.DataGridView
    Friend WithEvents UnitGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents cboKUnitsVar As System.Windows.Forms.ComboBox
    Friend WithEvents cboCpUnitsVar As System.Windows.Forms.ComboBox
    Friend WithEvents cboDensityUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboTempUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpTempDep As System.Windows.Forms.GroupBox
    Friend WithEvents rdbVariable As System.Windows.Forms.RadioButton
    Friend WithEvents rdbConstant As System.Windows.Forms.RadioButton
    Friend WithEvents grpDensity As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRho As System.Windows.Forms.TextBox
    Friend WithEvents grpNoTempDep As System.Windows.Forms.GroupBox
    Friend WithEvents txtK As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboKUnitsCns As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpecificHeat As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboCpUnitsCns As System.Windows.Forms.ComboBox
    Friend WithEvents pnlVariable As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents Temperature As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents K As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnPaste As System.Windows.Forms.Button
End Class
