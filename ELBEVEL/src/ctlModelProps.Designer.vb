<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlModelProps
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
        Me.txtAmbientTemperature = New System.Windows.Forms.TextBox
        Me.txtGravity = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboAmbUnit = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.nudGridTolerance = New System.Windows.Forms.NumericUpDown
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pnlVarTimeStep = New System.Windows.Forms.Panel
        Me.btnExpressionCalc = New System.Windows.Forms.Button
        Me.txtVariableTimeStep = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkSetVarTimeStep = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboTransientType = New System.Windows.Forms.ComboBox
        Me.txtTimeStep = New System.Windows.Forms.TextBox
        Me.txtTimeEnd = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudGridTolerance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.pnlVarTimeStep.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAmbientTemperature
        '
        Me.txtAmbientTemperature.Location = New System.Drawing.Point(9, 32)
        Me.txtAmbientTemperature.Name = "txtAmbientTemperature"
        Me.txtAmbientTemperature.Size = New System.Drawing.Size(74, 20)
        Me.txtAmbientTemperature.TabIndex = 0
        '
        'txtGravity
        '
        Me.txtGravity.Location = New System.Drawing.Point(10, 71)
        Me.txtGravity.Name = "txtGravity"
        Me.txtGravity.Size = New System.Drawing.Size(74, 20)
        Me.txtGravity.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ambient Temperature"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Gravity"
        '
        'cboAmbUnit
        '
        Me.cboAmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbUnit.FormattingEnabled = True
        Me.cboAmbUnit.Location = New System.Drawing.Point(89, 32)
        Me.cboAmbUnit.Name = "cboAmbUnit"
        Me.cboAmbUnit.Size = New System.Drawing.Size(121, 21)
        Me.cboAmbUnit.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Grid Tolerance"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cboAmbUnit)
        Me.GroupBox1.Controls.Add(Me.txtAmbientTemperature)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtGravity)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 104)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Model Values"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(92, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "m/s^2"
        '
        'nudGridTolerance
        '
        Me.nudGridTolerance.Location = New System.Drawing.Point(22, 28)
        Me.nudGridTolerance.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nudGridTolerance.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGridTolerance.Name = "nudGridTolerance"
        Me.nudGridTolerance.Size = New System.Drawing.Size(58, 20)
        Me.nudGridTolerance.TabIndex = 0
        Me.nudGridTolerance.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(80, 136)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.pnlVarTimeStep)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 104)
        Me.GroupBox2.MinimumSize = New System.Drawing.Size(215, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(225, 234)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Transient Values"
        '
        'pnlVarTimeStep
        '
        Me.pnlVarTimeStep.Controls.Add(Me.btnExpressionCalc)
        Me.pnlVarTimeStep.Controls.Add(Me.txtVariableTimeStep)
        Me.pnlVarTimeStep.Controls.Add(Me.Label11)
        Me.pnlVarTimeStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVarTimeStep.Location = New System.Drawing.Point(3, 176)
        Me.pnlVarTimeStep.Name = "pnlVarTimeStep"
        Me.pnlVarTimeStep.Size = New System.Drawing.Size(219, 55)
        Me.pnlVarTimeStep.TabIndex = 6
        Me.pnlVarTimeStep.Visible = False
        '
        'btnExpressionCalc
        '
        Me.btnExpressionCalc.Image = My.Resources.Resources.calc
        Me.btnExpressionCalc.Location = New System.Drawing.Point(18, 19)
        Me.btnExpressionCalc.Name = "btnExpressionCalc"
        Me.btnExpressionCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnExpressionCalc.TabIndex = 6
        Me.btnExpressionCalc.UseVisualStyleBackColor = True
        '
        'txtVariableTimeStep
        '
        Me.txtVariableTimeStep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVariableTimeStep.Location = New System.Drawing.Point(47, 23)
        Me.txtVariableTimeStep.Name = "txtVariableTimeStep"
        Me.txtVariableTimeStep.Size = New System.Drawing.Size(158, 20)
        Me.txtVariableTimeStep.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Variable Time Step"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkSetVarTimeStep)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 146)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(219, 30)
        Me.Panel2.TabIndex = 5
        '
        'chkSetVarTimeStep
        '
        Me.chkSetVarTimeStep.AutoSize = True
        Me.chkSetVarTimeStep.Location = New System.Drawing.Point(18, 6)
        Me.chkSetVarTimeStep.Name = "chkSetVarTimeStep"
        Me.chkSetVarTimeStep.Size = New System.Drawing.Size(134, 17)
        Me.chkSetVarTimeStep.TabIndex = 0
        Me.chkSetVarTimeStep.Text = "Set Variable Time Step"
        Me.chkSetVarTimeStep.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cboTransientType)
        Me.Panel1.Controls.Add(Me.txtTimeStep)
        Me.Panel1.Controls.Add(Me.txtTimeEnd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.MinimumSize = New System.Drawing.Size(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(219, 130)
        Me.Panel1.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(153, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Steady State / Transient Mode"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(99, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "seconds"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Time Step"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(98, 107)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "seconds"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Time End"
        '
        'cboTransientType
        '
        Me.cboTransientType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransientType.FormattingEnabled = True
        Me.cboTransientType.Items.AddRange(New Object() {"Transient", "Steady State"})
        Me.cboTransientType.Location = New System.Drawing.Point(19, 25)
        Me.cboTransientType.Name = "cboTransientType"
        Me.cboTransientType.Size = New System.Drawing.Size(166, 21)
        Me.cboTransientType.TabIndex = 0
        '
        'txtTimeStep
        '
        Me.txtTimeStep.Location = New System.Drawing.Point(18, 104)
        Me.txtTimeStep.Name = "txtTimeStep"
        Me.txtTimeStep.Size = New System.Drawing.Size(74, 20)
        Me.txtTimeStep.TabIndex = 1
        '
        'txtTimeEnd
        '
        Me.txtTimeEnd.Location = New System.Drawing.Point(19, 65)
        Me.txtTimeEnd.Name = "txtTimeEnd"
        Me.txtTimeEnd.Size = New System.Drawing.Size(74, 20)
        Me.txtTimeEnd.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.txtDescription)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.nudGridTolerance)
        Me.Panel3.Controls.Add(Me.btnApply)
        Me.Panel3.Location = New System.Drawing.Point(0, 344)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(225, 162)
        Me.Panel3.TabIndex = 2
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(21, 68)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(189, 62)
        Me.txtDescription.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(19, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Description"
        '
        'ctlModelProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ctlModelProps"
        Me.Size = New System.Drawing.Size(225, 516)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudGridTolerance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlVarTimeStep.ResumeLayout(False)
        Me.pnlVarTimeStep.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAmbientTemperature As System.Windows.Forms.TextBox
    Friend WithEvents txtGravity As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboAmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents nudGridTolerance As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTimeEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtTimeStep As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboTransientType As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkSetVarTimeStep As System.Windows.Forms.CheckBox
    Friend WithEvents pnlVarTimeStep As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txtVariableTimeStep As System.Windows.Forms.TextBox
    Friend WithEvents btnExpressionCalc As System.Windows.Forms.Button
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
