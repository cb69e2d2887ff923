<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSolverParameters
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
        Me.btnApply = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtVelocity = New System.Windows.Forms.TextBox
        Me.txtPressure = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEquationTol = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSimuTol = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtStopFlowAfter = New System.Windows.Forms.TextBox
        Me.chkStopFlowAfter = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtFunctionDamping = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkDisplayDebug = New System.Windows.Forms.CheckBox
        Me.pnlStopFlow = New System.Windows.Forms.Panel
        Me.pnlNumIterationsToStopAfter = New System.Windows.Forms.Panel
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.pnlStopFlow.SuspendLayout()
        Me.pnlNumIterationsToStopAfter.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(80, 6)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(88, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Pascals"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(88, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "m/s"
        '
        'txtVelocity
        '
        Me.txtVelocity.Location = New System.Drawing.Point(6, 26)
        Me.txtVelocity.Name = "txtVelocity"
        Me.txtVelocity.Size = New System.Drawing.Size(74, 20)
        Me.txtVelocity.TabIndex = 0
        '
        'txtPressure
        '
        Me.txtPressure.Location = New System.Drawing.Point(6, 65)
        Me.txtPressure.Name = "txtPressure"
        Me.txtPressure.Size = New System.Drawing.Size(74, 20)
        Me.txtPressure.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Initial Pressure Guess"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Initial Velocity Guess"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Solver Equation Tolerance"
        '
        'txtEquationTol
        '
        Me.txtEquationTol.Location = New System.Drawing.Point(6, 104)
        Me.txtEquationTol.Name = "txtEquationTol"
        Me.txtEquationTol.Size = New System.Drawing.Size(74, 20)
        Me.txtEquationTol.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Solver Simulation Tolerance"
        '
        'txtSimuTol
        '
        Me.txtSimuTol.Location = New System.Drawing.Point(6, 143)
        Me.txtSimuTol.Name = "txtSimuTol"
        Me.txtSimuTol.Size = New System.Drawing.Size(74, 20)
        Me.txtSimuTol.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(164, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Number of Iterations to Stop After"
        '
        'txtStopFlowAfter
        '
        Me.txtStopFlowAfter.Location = New System.Drawing.Point(6, 21)
        Me.txtStopFlowAfter.Name = "txtStopFlowAfter"
        Me.txtStopFlowAfter.Size = New System.Drawing.Size(74, 20)
        Me.txtStopFlowAfter.TabIndex = 0
        '
        'chkStopFlowAfter
        '
        Me.chkStopFlowAfter.AutoSize = True
        Me.chkStopFlowAfter.Location = New System.Drawing.Point(6, 3)
        Me.chkStopFlowAfter.Name = "chkStopFlowAfter"
        Me.chkStopFlowAfter.Size = New System.Drawing.Size(149, 17)
        Me.chkStopFlowAfter.TabIndex = 0
        Me.chkStopFlowAfter.Text = "Stop Flow After X Iteration"
        Me.chkStopFlowAfter.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtFunctionDamping)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.chkDisplayDebug)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtVelocity)
        Me.Panel1.Controls.Add(Me.txtPressure)
        Me.Panel1.Controls.Add(Me.txtEquationTol)
        Me.Panel1.Controls.Add(Me.txtSimuTol)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(234, 238)
        Me.Panel1.TabIndex = 15
        '
        'txtFunctionDamping
        '
        Me.txtFunctionDamping.Location = New System.Drawing.Point(6, 182)
        Me.txtFunctionDamping.Name = "txtFunctionDamping"
        Me.txtFunctionDamping.Size = New System.Drawing.Size(74, 20)
        Me.txtFunctionDamping.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 166)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Function Damping Parameter"
        '
        'chkDisplayDebug
        '
        Me.chkDisplayDebug.AutoSize = True
        Me.chkDisplayDebug.Location = New System.Drawing.Point(6, 207)
        Me.chkDisplayDebug.Name = "chkDisplayDebug"
        Me.chkDisplayDebug.Size = New System.Drawing.Size(173, 17)
        Me.chkDisplayDebug.TabIndex = 4
        Me.chkDisplayDebug.Text = "Display Debug Info During Run"
        Me.chkDisplayDebug.UseVisualStyleBackColor = True
        '
        'pnlStopFlow
        '
        Me.pnlStopFlow.AutoSize = True
        Me.pnlStopFlow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlStopFlow.Controls.Add(Me.pnlNumIterationsToStopAfter)
        Me.pnlStopFlow.Controls.Add(Me.chkStopFlowAfter)
        Me.pnlStopFlow.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStopFlow.Location = New System.Drawing.Point(0, 238)
        Me.pnlStopFlow.Name = "pnlStopFlow"
        Me.pnlStopFlow.Size = New System.Drawing.Size(234, 79)
        Me.pnlStopFlow.TabIndex = 16
        '
        'pnlNumIterationsToStopAfter
        '
        Me.pnlNumIterationsToStopAfter.Controls.Add(Me.Label5)
        Me.pnlNumIterationsToStopAfter.Controls.Add(Me.txtStopFlowAfter)
        Me.pnlNumIterationsToStopAfter.Location = New System.Drawing.Point(6, 26)
        Me.pnlNumIterationsToStopAfter.Name = "pnlNumIterationsToStopAfter"
        Me.pnlNumIterationsToStopAfter.Size = New System.Drawing.Size(196, 50)
        Me.pnlNumIterationsToStopAfter.TabIndex = 15
        Me.pnlNumIterationsToStopAfter.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnApply)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBottom.Location = New System.Drawing.Point(0, 317)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(234, 36)
        Me.pnlBottom.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(86, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Celsius / second"
        '
        'ctlSolverParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlStopFlow)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlSolverParameters"
        Me.Size = New System.Drawing.Size(234, 355)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlStopFlow.ResumeLayout(False)
        Me.pnlStopFlow.PerformLayout()
        Me.pnlNumIterationsToStopAfter.ResumeLayout(False)
        Me.pnlNumIterationsToStopAfter.PerformLayout()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtVelocity As System.Windows.Forms.TextBox
    Friend WithEvents txtPressure As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEquationTol As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSimuTol As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtStopFlowAfter As System.Windows.Forms.TextBox
    Friend WithEvents chkStopFlowAfter As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkDisplayDebug As System.Windows.Forms.CheckBox
    Friend WithEvents pnlStopFlow As System.Windows.Forms.Panel
    Friend WithEvents pnlNumIterationsToStopAfter As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFunctionDamping As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
