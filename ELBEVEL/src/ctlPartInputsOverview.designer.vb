<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPartInputsOverview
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.colPartName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVariableName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVariableValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPartKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPartTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPartName, Me.colVariableName, Me.colVariableValue, Me.colUnit, Me.colPartKey, Me.clmPartTypeID})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 10
        Me.DataGridView1.Size = New System.Drawing.Size(257, 270)
        Me.DataGridView1.TabIndex = 0
        '
        'colPartName
        '
        Me.colPartName.HeaderText = "Part Name"
        Me.colPartName.Name = "colPartName"
        '
        'colVariableName
        '
        Me.colVariableName.HeaderText = "Variable Name"
        Me.colVariableName.Name = "colVariableName"
        '
        'colVariableValue
        '
        Me.colVariableValue.HeaderText = "Variable Value"
        Me.colVariableValue.Name = "colVariableValue"
        '
        'colUnit
        '
        Me.colUnit.HeaderText = "Unit"
        Me.colUnit.Name = "colUnit"
        '
        'colPartKey
        '
        Me.colPartKey.HeaderText = "Part Key"
        Me.colPartKey.Name = "colPartKey"
        '
        'clmPartTypeID
        '
        Me.clmPartTypeID.HeaderText = "Part Type ID"
        Me.clmPartTypeID.Name = "clmPartTypeID"
        '
        'ctlPartInputsOverview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "ctlPartInputsOverview"
        Me.Size = New System.Drawing.Size(257, 270)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents colPartName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVariableName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVariableValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPartKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPartTypeID As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
