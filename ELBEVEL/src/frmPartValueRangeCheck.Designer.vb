<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartValueRangeCheck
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
        Me.btnApply = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.dgvRangeValues = New System.Windows.Forms.DataGridView
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMax = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvRangeValues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(148, 588)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvRangeValues)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 573)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Part Value Range Check"
        '
        'dgvRangeValues
        '
        Me.dgvRangeValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRangeValues.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmName, Me.clmMin, Me.clmMax})
        Me.dgvRangeValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRangeValues.Location = New System.Drawing.Point(3, 16)
        Me.dgvRangeValues.Name = "dgvRangeValues"
        Me.dgvRangeValues.RowHeadersWidth = 5
        Me.dgvRangeValues.Size = New System.Drawing.Size(336, 554)
        Me.dgvRangeValues.TabIndex = 0
        '
        'clmName
        '
        Me.clmName.HeaderText = "Property"
        Me.clmName.Name = "clmName"
        '
        'clmMin
        '
        Me.clmMin.HeaderText = "Minimum"
        Me.clmMin.Name = "clmMin"
        Me.clmMin.Width = 60
        '
        'clmMax
        '
        Me.clmMax.HeaderText = "Maximum"
        Me.clmMax.Name = "clmMax"
        Me.clmMax.Width = 60
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(370, 688)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnApply)
        Me.Name = "frmPreferences"
        Me.Text = "Part Value Range Check"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvRangeValues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRangeValues As System.Windows.Forms.DataGridView
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMax As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
