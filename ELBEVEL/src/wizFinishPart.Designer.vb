<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizFinishPart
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
        Me.btnCleanup = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnCleanup
        '
        Me.btnCleanup.Location = New System.Drawing.Point(92, 30)
        Me.btnCleanup.Name = "btnCleanup"
        Me.btnCleanup.Size = New System.Drawing.Size(75, 23)
        Me.btnCleanup.TabIndex = 0
        Me.btnCleanup.Text = "Cleanup"
        Me.btnCleanup.UseVisualStyleBackColor = True
        '
        'wizFinish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnCleanup)
        Me.Name = "wizFinish"
        Me.Size = New System.Drawing.Size(252, 86)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCleanup As System.Windows.Forms.Button

End Class
