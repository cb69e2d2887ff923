<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSolverProps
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnExpressionCalc = New System.Windows.Forms.Button()
        Me.cboSPropUnit = New System.Windows.Forms.ComboBox()
        Me.lblUnitType = New System.Windows.Forms.Label()
        Me.btnModifySprop = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtSolverProp = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lboxSolverProps = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.btnExpressionCalc)
        Me.GroupBox1.Controls.Add(Me.cboSPropUnit)
        Me.GroupBox1.Controls.Add(Me.lblUnitType)
        Me.GroupBox1.Controls.Add(Me.btnModifySprop)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtSolverProp)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(213, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(252, 195)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Solver Property Attributes"
        '
        'btnExpressionCalc
        '
        Me.btnExpressionCalc.Image = My.Resources.Resources.calc
        Me.btnExpressionCalc.Location = New System.Drawing.Point(21, 150)
        Me.btnExpressionCalc.Name = "btnExpressionCalc"
        Me.btnExpressionCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnExpressionCalc.TabIndex = 15
        Me.btnExpressionCalc.Text = "..."
        Me.btnExpressionCalc.UseVisualStyleBackColor = True
        '
        'cboSPropUnit
        '
        Me.cboSPropUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSPropUnit.FormattingEnabled = True
        Me.cboSPropUnit.Location = New System.Drawing.Point(86, 47)
        Me.cboSPropUnit.Name = "cboSPropUnit"
        Me.cboSPropUnit.Size = New System.Drawing.Size(160, 21)
        Me.cboSPropUnit.TabIndex = 11
        '
        'lblUnitType
        '
        Me.lblUnitType.AutoSize = True
        Me.lblUnitType.Location = New System.Drawing.Point(83, 23)
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Size = New System.Drawing.Size(48, 13)
        Me.lblUnitType.TabIndex = 14
        Me.lblUnitType.Text = "unitType"
        '
        'btnModifySprop
        '
        Me.btnModifySprop.Location = New System.Drawing.Point(104, 150)
        Me.btnModifySprop.Name = "btnModifySprop"
        Me.btnModifySprop.Size = New System.Drawing.Size(98, 23)
        Me.btnModifySprop.TabIndex = 4
        Me.btnModifySprop.Text = "Modify"
        Me.btnModifySprop.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(48, 50)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(26, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Unit"
        '
        'txtSolverProp
        '
        Me.txtSolverProp.Location = New System.Drawing.Point(19, 90)
        Me.txtSolverProp.Multiline = True
        Me.txtSolverProp.Name = "txtSolverProp"
        Me.txtSolverProp.Size = New System.Drawing.Size(227, 54)
        Me.txtSolverProp.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(24, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 13)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Unit Type"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(18, 74)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(58, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Expression"
        '
        'lboxSolverProps
        '
        Me.lboxSolverProps.FormattingEnabled = True
        Me.lboxSolverProps.Location = New System.Drawing.Point(3, 3)
        Me.lboxSolverProps.Name = "lboxSolverProps"
        Me.lboxSolverProps.Size = New System.Drawing.Size(204, 342)
        Me.lboxSolverProps.TabIndex = 16
        '
        'ctlSolverProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lboxSolverProps)
        Me.Name = "ctlSolverProps"
        Me.Size = New System.Drawing.Size(476, 350)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnExpressionCalc As System.Windows.Forms.Button
    Friend WithEvents cboSPropUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnitType As System.Windows.Forms.Label
    Friend WithEvents btnModifySprop As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtSolverProp As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lboxSolverProps As System.Windows.Forms.ListBox

End Class
