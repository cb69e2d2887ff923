<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizOneCboModelProp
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
        Me.cboValue = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'cboValue
        '
        Me.cboValue.FormattingEnabled = True
        Me.cboValue.Location = New System.Drawing.Point(98, 41)
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Size = New System.Drawing.Size(121, 21)
        Me.cboValue.TabIndex = 0
        '
        'wizOneCboModelProp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboValue)
        Me.Name = "wizOneCboModelProp"
        Me.Size = New System.Drawing.Size(316, 102)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboValue As System.Windows.Forms.ComboBox

End Class
