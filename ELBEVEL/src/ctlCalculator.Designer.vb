<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlCalculator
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
        Me.expression = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPartKey = New System.Windows.Forms.ComboBox()
        Me.lstProps = New System.Windows.Forms.ListBox()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.pnlKeys = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAC = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'expression
        '
        Me.expression.Location = New System.Drawing.Point(3, 3)
        Me.expression.Multiline = True
        Me.expression.Name = "expression"
        Me.expression.Size = New System.Drawing.Size(194, 40)
        Me.expression.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.Text = "Part Key"
        '
        'cboPartKey
        '
        Me.cboPartKey.Location = New System.Drawing.Point(60, 49)
        Me.cboPartKey.Name = "cboPartKey"
        Me.cboPartKey.Size = New System.Drawing.Size(137, 21)
        Me.cboPartKey.TabIndex = 1
        '
        'lstProps
        '
        Me.lstProps.FormattingEnabled = True
        Me.lstProps.Location = New System.Drawing.Point(3, 76)
        Me.lstProps.Name = "lstProps"
        Me.lstProps.Size = New System.Drawing.Size(194, 95)
        Me.lstProps.TabIndex = 2
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(122, 175)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnInsert.TabIndex = 3
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'pnlKeys
        '
        Me.pnlKeys.Location = New System.Drawing.Point(3, 202)
        Me.pnlKeys.Name = "pnlKeys"
        Me.pnlKeys.Size = New System.Drawing.Size(150, 150)
        Me.pnlKeys.TabIndex = 4
        '
        'btnAC
        '
        Me.btnAC.Location = New System.Drawing.Point(156, 204)
        Me.btnAC.Name = "btnAC"
        Me.btnAC.Size = New System.Drawing.Size(41, 26)
        Me.btnAC.TabIndex = 5
        Me.btnAC.Text = "AC"
        Me.btnAC.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(156, 236)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(41, 26)
        Me.btnBack.TabIndex = 6
        Me.btnBack.Text = "<-"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(122, 358)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 7
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'ctlCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.expression)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboPartKey)
        Me.Controls.Add(Me.lstProps)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.pnlKeys)
        Me.Controls.Add(Me.btnAC)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnApply)
        Me.Name = "ctlCalculator"
        Me.Size = New System.Drawing.Size(200, 385)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents expression As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPartKey As System.Windows.Forms.ComboBox
    Friend WithEvents lstProps As System.Windows.Forms.ListBox
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents pnlKeys As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAC As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button

End Class
