<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPartProps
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
        Me.dgvProps = New System.Windows.Forms.DataGridView()
        CType(Me.dgvProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvProps
        '
        Me.dgvProps.Columns.Add("Property", "Property")
        Me.dgvProps.Columns.Add("Expression", "Expression")
        Me.dgvProps.Columns.Add("Unit", "Unit")
        Me.dgvProps.Columns.Add("Value", "Value")
        Me.dgvProps.AllowUserToAddRows = False
        Me.dgvProps.AllowUserToDeleteRows = False
        Me.dgvProps.ReadOnly = True
        Me.dgvProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProps.Location = New System.Drawing.Point(3, 3)
        Me.dgvProps.Name = "dgvProps"
        Me.dgvProps.Size = New System.Drawing.Size(394, 294)
        Me.dgvProps.TabIndex = 0
        '
        'ctlPartProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgvProps)
        Me.Name = "ctlPartProps"
        Me.Size = New System.Drawing.Size(400, 300)
        CType(Me.dgvProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvProps As System.Windows.Forms.DataGridView

End Class
