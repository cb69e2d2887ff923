<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoadCases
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnPaste = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnRenameLoadCase = New System.Windows.Forms.Button
        Me.txtRenameLoadCase = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtNewLoadCase = New System.Windows.Forms.TextBox
        Me.btnAddLoadCase = New System.Windows.Forms.Button
        Me.btnDeleteLoadCase = New System.Windows.Forms.Button
        Me.chkCopyFromDefaultLC = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.txtAddVariable = New System.Windows.Forms.TextBox
        Me.btnAddVariable = New System.Windows.Forms.Button
        Me.btnParametric = New System.Windows.Forms.Button
        Me.btnCellCalc = New System.Windows.Forms.Button
        Me.btnSaveValues = New System.Windows.Forms.Button
        Me.dgvLoadCases = New System.Windows.Forms.DataGridView
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgvLoadCases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnPaste)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.btnParametric)
        Me.Panel1.Controls.Add(Me.btnCellCalc)
        Me.Panel1.Controls.Add(Me.btnSaveValues)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(571, 98)
        Me.Panel1.TabIndex = 1
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(320, 55)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(48, 23)
        Me.btnPaste.TabIndex = 85
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.btnDeleteLoadCase)
        Me.GroupBox1.Controls.Add(Me.chkCopyFromDefaultLC)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(311, 87)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Load Cases"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.btnRenameLoadCase)
        Me.Panel4.Controls.Add(Me.txtRenameLoadCase)
        Me.Panel4.Location = New System.Drawing.Point(6, 55)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(212, 26)
        Me.Panel4.TabIndex = 11
        '
        'btnRenameLoadCase
        '
        Me.btnRenameLoadCase.Location = New System.Drawing.Point(109, 0)
        Me.btnRenameLoadCase.Name = "btnRenameLoadCase"
        Me.btnRenameLoadCase.Size = New System.Drawing.Size(98, 23)
        Me.btnRenameLoadCase.TabIndex = 1
        Me.btnRenameLoadCase.Text = "Rename"
        Me.btnRenameLoadCase.UseVisualStyleBackColor = True
        '
        'txtRenameLoadCase
        '
        Me.txtRenameLoadCase.Location = New System.Drawing.Point(3, 2)
        Me.txtRenameLoadCase.Name = "txtRenameLoadCase"
        Me.txtRenameLoadCase.Size = New System.Drawing.Size(100, 20)
        Me.txtRenameLoadCase.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.txtNewLoadCase)
        Me.Panel2.Controls.Add(Me.btnAddLoadCase)
        Me.Panel2.Location = New System.Drawing.Point(6, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(212, 30)
        Me.Panel2.TabIndex = 8
        '
        'txtNewLoadCase
        '
        Me.txtNewLoadCase.Location = New System.Drawing.Point(3, 3)
        Me.txtNewLoadCase.Name = "txtNewLoadCase"
        Me.txtNewLoadCase.Size = New System.Drawing.Size(100, 20)
        Me.txtNewLoadCase.TabIndex = 1
        '
        'btnAddLoadCase
        '
        Me.btnAddLoadCase.Location = New System.Drawing.Point(109, 3)
        Me.btnAddLoadCase.Name = "btnAddLoadCase"
        Me.btnAddLoadCase.Size = New System.Drawing.Size(99, 23)
        Me.btnAddLoadCase.TabIndex = 0
        Me.btnAddLoadCase.Text = "Add Load Case"
        Me.btnAddLoadCase.UseVisualStyleBackColor = True
        '
        'btnDeleteLoadCase
        '
        Me.btnDeleteLoadCase.Location = New System.Drawing.Point(239, 58)
        Me.btnDeleteLoadCase.Name = "btnDeleteLoadCase"
        Me.btnDeleteLoadCase.Size = New System.Drawing.Size(56, 23)
        Me.btnDeleteLoadCase.TabIndex = 10
        Me.btnDeleteLoadCase.Text = "Delete"
        Me.btnDeleteLoadCase.UseVisualStyleBackColor = True
        '
        'chkCopyFromDefaultLC
        '
        Me.chkCopyFromDefaultLC.AutoSize = True
        Me.chkCopyFromDefaultLC.Checked = True
        Me.chkCopyFromDefaultLC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyFromDefaultLC.Location = New System.Drawing.Point(224, 25)
        Me.chkCopyFromDefaultLC.Name = "chkCopyFromDefaultLC"
        Me.chkCopyFromDefaultLC.Size = New System.Drawing.Size(85, 17)
        Me.chkCopyFromDefaultLC.TabIndex = 2
        Me.chkCopyFromDefaultLC.Text = "Copy Values"
        Me.chkCopyFromDefaultLC.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.txtAddVariable)
        Me.Panel3.Controls.Add(Me.btnAddVariable)
        Me.Panel3.Location = New System.Drawing.Point(346, 18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(211, 30)
        Me.Panel3.TabIndex = 9
        '
        'txtAddVariable
        '
        Me.txtAddVariable.Location = New System.Drawing.Point(3, 5)
        Me.txtAddVariable.Name = "txtAddVariable"
        Me.txtAddVariable.Size = New System.Drawing.Size(100, 20)
        Me.txtAddVariable.TabIndex = 1
        '
        'btnAddVariable
        '
        Me.btnAddVariable.Location = New System.Drawing.Point(109, 2)
        Me.btnAddVariable.Name = "btnAddVariable"
        Me.btnAddVariable.Size = New System.Drawing.Size(99, 23)
        Me.btnAddVariable.TabIndex = 0
        Me.btnAddVariable.Text = "Add Variable"
        Me.btnAddVariable.UseVisualStyleBackColor = True
        '
        'btnParametric
        '
        Me.btnParametric.Location = New System.Drawing.Point(374, 55)
        Me.btnParametric.Name = "btnParametric"
        Me.btnParametric.Size = New System.Drawing.Size(75, 23)
        Me.btnParametric.TabIndex = 7
        Me.btnParametric.Text = "Parametric"
        Me.btnParametric.UseVisualStyleBackColor = True
        '
        'btnCellCalc
        '
        Me.btnCellCalc.Image = My.Resources.Resources.calc
        Me.btnCellCalc.Location = New System.Drawing.Point(455, 54)
        Me.btnCellCalc.Name = "btnCellCalc"
        Me.btnCellCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnCellCalc.TabIndex = 6
        Me.btnCellCalc.Text = "..."
        Me.btnCellCalc.UseVisualStyleBackColor = True
        '
        'btnSaveValues
        '
        Me.btnSaveValues.Location = New System.Drawing.Point(484, 55)
        Me.btnSaveValues.Name = "btnSaveValues"
        Me.btnSaveValues.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveValues.TabIndex = 3
        Me.btnSaveValues.Text = "Save Values"
        Me.btnSaveValues.UseVisualStyleBackColor = True
        '
        'dgvLoadCases
        '
        Me.dgvLoadCases.AllowUserToAddRows = False
        Me.dgvLoadCases.AllowUserToOrderColumns = True
        Me.dgvLoadCases.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvLoadCases.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLoadCases.Location = New System.Drawing.Point(0, 96)
        Me.dgvLoadCases.Name = "dgvLoadCases"
        Me.dgvLoadCases.RowHeadersWidth = 150
        Me.dgvLoadCases.Size = New System.Drawing.Size(571, 351)
        Me.dgvLoadCases.TabIndex = 2
        '
        'frmLoadCases
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 448)
        Me.Controls.Add(Me.dgvLoadCases)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmLoadCases"
        Me.Text = "frmLoadCases"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgvLoadCases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dgvLoadCases As System.Windows.Forms.DataGridView
    Friend WithEvents txtNewLoadCase As System.Windows.Forms.TextBox
    Friend WithEvents btnAddLoadCase As System.Windows.Forms.Button
    Friend WithEvents chkCopyFromDefaultLC As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveValues As System.Windows.Forms.Button
    Friend WithEvents txtAddVariable As System.Windows.Forms.TextBox
    Friend WithEvents btnAddVariable As System.Windows.Forms.Button
    Friend WithEvents btnCellCalc As System.Windows.Forms.Button
    Friend WithEvents btnParametric As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnDeleteLoadCase As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnRenameLoadCase As System.Windows.Forms.Button
    Friend WithEvents txtRenameLoadCase As System.Windows.Forms.TextBox
    Friend WithEvents btnPaste As System.Windows.Forms.Button
End Class
