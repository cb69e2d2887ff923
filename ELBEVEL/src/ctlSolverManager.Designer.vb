<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSolverManager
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
        Me.components = New System.ComponentModel.Container
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnWriteResults = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblIteration = New System.Windows.Forms.Label
        Me.chkUpdateSensors = New System.Windows.Forms.CheckBox
        Me.pnlSensors = New System.Windows.Forms.Panel
        Me.CtlGraphSensor1 = New ELBEVEL.ctlGraphSensor
        Me.Panel1.SuspendLayout()
        Me.pnlSensors.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(111, 3)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(139, 23)
        Me.btnQuit.TabIndex = 0
        Me.btnQuit.Text = "Quit and Write Results"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnWriteResults
        '
        Me.btnWriteResults.Location = New System.Drawing.Point(3, 3)
        Me.btnWriteResults.Name = "btnWriteResults"
        Me.btnWriteResults.Size = New System.Drawing.Size(102, 23)
        Me.btnWriteResults.TabIndex = 0
        Me.btnWriteResults.Text = "Write Results"
        Me.btnWriteResults.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Solver Run in Progress..."
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'BackgroundWorker1
        '
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.lblIteration)
        Me.Panel1.Controls.Add(Me.btnWriteResults)
        Me.Panel1.Controls.Add(Me.chkUpdateSensors)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnQuit)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(711, 49)
        Me.Panel1.TabIndex = 2
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(364, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(344, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'lblIteration
        '
        Me.lblIteration.AutoSize = True
        Me.lblIteration.Location = New System.Drawing.Point(155, 29)
        Me.lblIteration.Name = "lblIteration"
        Me.lblIteration.Size = New System.Drawing.Size(16, 13)
        Me.lblIteration.TabIndex = 2
        Me.lblIteration.Text = "..."
        '
        'chkUpdateSensors
        '
        Me.chkUpdateSensors.AutoSize = True
        Me.chkUpdateSensors.Checked = True
        Me.chkUpdateSensors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdateSensors.Location = New System.Drawing.Point(256, 7)
        Me.chkUpdateSensors.Name = "chkUpdateSensors"
        Me.chkUpdateSensors.Size = New System.Drawing.Size(102, 17)
        Me.chkUpdateSensors.TabIndex = 0
        Me.chkUpdateSensors.Text = "Update Sensors"
        Me.chkUpdateSensors.UseVisualStyleBackColor = True
        '
        'pnlSensors
        '
        Me.pnlSensors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSensors.Controls.Add(Me.CtlGraphSensor1)
        Me.pnlSensors.Location = New System.Drawing.Point(0, 51)
        Me.pnlSensors.Name = "pnlSensors"
        Me.pnlSensors.Size = New System.Drawing.Size(711, 538)
        Me.pnlSensors.TabIndex = 3
        '
        'CtlGraphSensor1
        '
        Me.CtlGraphSensor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlGraphSensor1.Location = New System.Drawing.Point(0, 0)
        Me.CtlGraphSensor1.Name = "CtlGraphSensor1"
        Me.CtlGraphSensor1.Size = New System.Drawing.Size(711, 538)
        Me.CtlGraphSensor1.TabIndex = 1
        '
        'ctlSolverManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlSensors)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlSolverManager"
        Me.Size = New System.Drawing.Size(711, 586)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlSensors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnWriteResults As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSensors As System.Windows.Forms.Panel
    Friend WithEvents chkUpdateSensors As System.Windows.Forms.CheckBox
    Friend WithEvents CtlGraphSensor1 As ELBEVEL.ctlGraphSensor
    Friend WithEvents lblIteration As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
