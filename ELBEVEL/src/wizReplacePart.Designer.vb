<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizReplacePart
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
        Me.lstParts = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstParts
        '
        Me.lstParts.FormattingEnabled = True
        Me.lstParts.Location = New System.Drawing.Point(3, 3)
        Me.lstParts.Name = "lstParts"
        Me.lstParts.Size = New System.Drawing.Size(310, 95)
        Me.lstParts.TabIndex = 0
        '
        'wizReplacePart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstParts)
        Me.Name = "wizReplacePart"
        Me.Size = New System.Drawing.Size(316, 102)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstParts As System.Windows.Forms.ListBox

End Class
