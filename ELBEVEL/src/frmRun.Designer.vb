<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRun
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
        Me.btnRun = New System.Windows.Forms.Button
        Me.btnInput = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnViewInput = New System.Windows.Forms.Button
        Me.chkRecreateInput = New System.Windows.Forms.CheckBox
        Me.chklstLoadCase = New System.Windows.Forms.CheckedListBox
        Me.pnlLoadCase = New System.Windows.Forms.Panel
        Me.pnlMainRun = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboInputLastRunFName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkDisplayDebug = New System.Windows.Forms.CheckBox
        Me.txtInputRunLocation = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpAdvanced = New System.Windows.Forms.GroupBox
        Me.btnRunAdvanced = New System.Windows.Forms.Button
        Me.chkAdvanced = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.pnlMainOptions = New System.Windows.Forms.Panel
        Me.chkRestartFile = New System.Windows.Forms.CheckBox
        Me.pnlRestartLocation = New System.Windows.Forms.Panel
        Me.btnRestartLocation = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtRestartFileName = New System.Windows.Forms.TextBox
        Me.pnlLoadCase.SuspendLayout()
        Me.pnlMainRun.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpAdvanced.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlMainOptions.SuspendLayout()
        Me.pnlRestartLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(110, 7)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(84, 23)
        Me.btnRun.TabIndex = 0
        Me.btnRun.Text = "Run"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'btnInput
        '
        Me.btnInput.Location = New System.Drawing.Point(71, 19)
        Me.btnInput.Name = "btnInput"
        Me.btnInput.Size = New System.Drawing.Size(150, 23)
        Me.btnInput.TabIndex = 0
        Me.btnInput.Text = "Create Run1 Input"
        Me.btnInput.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Inp file (*.inp)|*.inp|All files|*.*"
        '
        'btnViewInput
        '
        Me.btnViewInput.Location = New System.Drawing.Point(68, 53)
        Me.btnViewInput.Name = "btnViewInput"
        Me.btnViewInput.Size = New System.Drawing.Size(161, 23)
        Me.btnViewInput.TabIndex = 2
        Me.btnViewInput.Text = "Edit Input in Default Editor"
        Me.btnViewInput.UseVisualStyleBackColor = True
        '
        'chkRecreateInput
        '
        Me.chkRecreateInput.AutoSize = True
        Me.chkRecreateInput.Checked = True
        Me.chkRecreateInput.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecreateInput.Location = New System.Drawing.Point(85, 48)
        Me.chkRecreateInput.Name = "chkRecreateInput"
        Me.chkRecreateInput.Size = New System.Drawing.Size(116, 17)
        Me.chkRecreateInput.TabIndex = 3
        Me.chkRecreateInput.Text = "Recreate Input File"
        Me.chkRecreateInput.UseVisualStyleBackColor = True
        '
        'chklstLoadCase
        '
        Me.chklstLoadCase.CheckOnClick = True
        Me.chklstLoadCase.FormattingEnabled = True
        Me.chklstLoadCase.Location = New System.Drawing.Point(71, 7)
        Me.chklstLoadCase.Name = "chklstLoadCase"
        Me.chklstLoadCase.Size = New System.Drawing.Size(153, 64)
        Me.chklstLoadCase.TabIndex = 6
        '
        'pnlLoadCase
        '
        Me.pnlLoadCase.Controls.Add(Me.chklstLoadCase)
        Me.pnlLoadCase.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLoadCase.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoadCase.Name = "pnlLoadCase"
        Me.pnlLoadCase.Size = New System.Drawing.Size(298, 83)
        Me.pnlLoadCase.TabIndex = 7
        '
        'pnlMainRun
        '
        Me.pnlMainRun.Controls.Add(Me.Panel1)
        Me.pnlMainRun.Controls.Add(Me.btnRun)
        Me.pnlMainRun.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainRun.Location = New System.Drawing.Point(0, 183)
        Me.pnlMainRun.Name = "pnlMainRun"
        Me.pnlMainRun.Size = New System.Drawing.Size(298, 129)
        Me.pnlMainRun.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cboInputLastRunFName)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnViewInput)
        Me.Panel1.Location = New System.Drawing.Point(6, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(292, 85)
        Me.Panel1.TabIndex = 5
        '
        'cboInputLastRunFName
        '
        Me.cboInputLastRunFName.FormattingEnabled = True
        Me.cboInputLastRunFName.Location = New System.Drawing.Point(5, 26)
        Me.cboInputLastRunFName.Name = "cboInputLastRunFName"
        Me.cboInputLastRunFName.Size = New System.Drawing.Size(282, 21)
        Me.cboInputLastRunFName.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Last Run Location"
        '
        'chkDisplayDebug
        '
        Me.chkDisplayDebug.AutoSize = True
        Me.chkDisplayDebug.Location = New System.Drawing.Point(16, 8)
        Me.chkDisplayDebug.Name = "chkDisplayDebug"
        Me.chkDisplayDebug.Size = New System.Drawing.Size(196, 17)
        Me.chkDisplayDebug.TabIndex = 6
        Me.chkDisplayDebug.Text = "Display Debug Info at each Iteration"
        Me.chkDisplayDebug.UseVisualStyleBackColor = True
        '
        'txtInputRunLocation
        '
        Me.txtInputRunLocation.Location = New System.Drawing.Point(3, 80)
        Me.txtInputRunLocation.Name = "txtInputRunLocation"
        Me.txtInputRunLocation.Size = New System.Drawing.Size(274, 20)
        Me.txtInputRunLocation.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Run Location"
        '
        'grpAdvanced
        '
        Me.grpAdvanced.Controls.Add(Me.Label2)
        Me.grpAdvanced.Controls.Add(Me.btnRunAdvanced)
        Me.grpAdvanced.Controls.Add(Me.btnInput)
        Me.grpAdvanced.Controls.Add(Me.chkRecreateInput)
        Me.grpAdvanced.Controls.Add(Me.txtInputRunLocation)
        Me.grpAdvanced.Location = New System.Drawing.Point(4, 26)
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.Size = New System.Drawing.Size(286, 141)
        Me.grpAdvanced.TabIndex = 9
        Me.grpAdvanced.TabStop = False
        Me.grpAdvanced.Text = "Advanced"
        Me.grpAdvanced.Visible = False
        '
        'btnRunAdvanced
        '
        Me.btnRunAdvanced.Location = New System.Drawing.Point(106, 111)
        Me.btnRunAdvanced.Name = "btnRunAdvanced"
        Me.btnRunAdvanced.Size = New System.Drawing.Size(84, 23)
        Me.btnRunAdvanced.TabIndex = 0
        Me.btnRunAdvanced.Text = "Run"
        Me.btnRunAdvanced.UseVisualStyleBackColor = True
        '
        'chkAdvanced
        '
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.Location = New System.Drawing.Point(4, 3)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(75, 17)
        Me.chkAdvanced.TabIndex = 10
        Me.chkAdvanced.Text = "Advanced"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.AutoSize = True
        Me.Panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel3.Controls.Add(Me.chkAdvanced)
        Me.Panel3.Controls.Add(Me.grpAdvanced)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 312)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(298, 170)
        Me.Panel3.TabIndex = 11
        '
        'pnlMainOptions
        '
        Me.pnlMainOptions.Controls.Add(Me.chkDisplayDebug)
        Me.pnlMainOptions.Controls.Add(Me.chkRestartFile)
        Me.pnlMainOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMainOptions.Location = New System.Drawing.Point(0, 83)
        Me.pnlMainOptions.Name = "pnlMainOptions"
        Me.pnlMainOptions.Size = New System.Drawing.Size(298, 54)
        Me.pnlMainOptions.TabIndex = 12
        '
        'chkRestartFile
        '
        Me.chkRestartFile.AutoSize = True
        Me.chkRestartFile.Location = New System.Drawing.Point(16, 31)
        Me.chkRestartFile.Name = "chkRestartFile"
        Me.chkRestartFile.Size = New System.Drawing.Size(124, 17)
        Me.chkRestartFile.TabIndex = 0
        Me.chkRestartFile.Text = "Start from Restart file"
        Me.chkRestartFile.UseVisualStyleBackColor = True
        '
        'pnlRestartLocation
        '
        Me.pnlRestartLocation.Controls.Add(Me.btnRestartLocation)
        Me.pnlRestartLocation.Controls.Add(Me.Label3)
        Me.pnlRestartLocation.Controls.Add(Me.txtRestartFileName)
        Me.pnlRestartLocation.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRestartLocation.Location = New System.Drawing.Point(0, 137)
        Me.pnlRestartLocation.Name = "pnlRestartLocation"
        Me.pnlRestartLocation.Size = New System.Drawing.Size(298, 46)
        Me.pnlRestartLocation.TabIndex = 13
        Me.pnlRestartLocation.Visible = False
        '
        'btnRestartLocation
        '
        Me.btnRestartLocation.Location = New System.Drawing.Point(211, 20)
        Me.btnRestartLocation.Name = "btnRestartLocation"
        Me.btnRestartLocation.Size = New System.Drawing.Size(75, 23)
        Me.btnRestartLocation.TabIndex = 6
        Me.btnRestartLocation.Text = "Select File..."
        Me.btnRestartLocation.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(265, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Restart File Location (blank = result of this run location)"
        '
        'txtRestartFileName
        '
        Me.txtRestartFileName.Location = New System.Drawing.Point(16, 23)
        Me.txtRestartFileName.Name = "txtRestartFileName"
        Me.txtRestartFileName.Size = New System.Drawing.Size(189, 20)
        Me.txtRestartFileName.TabIndex = 0
        '
        'frmRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(298, 499)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.pnlMainRun)
        Me.Controls.Add(Me.pnlRestartLocation)
        Me.Controls.Add(Me.pnlMainOptions)
        Me.Controls.Add(Me.pnlLoadCase)
        Me.MinimumSize = New System.Drawing.Size(314, 38)
        Me.Name = "frmRun"
        Me.Text = "frmRun"
        Me.pnlLoadCase.ResumeLayout(False)
        Me.pnlMainRun.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlMainOptions.ResumeLayout(False)
        Me.pnlMainOptions.PerformLayout()
        Me.pnlRestartLocation.ResumeLayout(False)
        Me.pnlRestartLocation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnInput As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnViewInput As System.Windows.Forms.Button
    Friend WithEvents chkRecreateInput As System.Windows.Forms.CheckBox
    Friend WithEvents chklstLoadCase As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnlLoadCase As System.Windows.Forms.Panel
    Friend WithEvents pnlMainRun As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtInputRunLocation As System.Windows.Forms.TextBox
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents btnRunAdvanced As System.Windows.Forms.Button
    Friend WithEvents chkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cboInputLastRunFName As System.Windows.Forms.ComboBox
    Friend WithEvents chkDisplayDebug As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMainOptions As System.Windows.Forms.Panel
    Friend WithEvents pnlRestartLocation As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRestartFileName As System.Windows.Forms.TextBox
    Friend WithEvents chkRestartFile As System.Windows.Forms.CheckBox
    Friend WithEvents btnRestartLocation As System.Windows.Forms.Button
End Class
