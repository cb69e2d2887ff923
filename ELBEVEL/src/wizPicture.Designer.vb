<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizPicture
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
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.rdbIcon = New System.Windows.Forms.RadioButton()
        Me.rdbFlowLine = New System.Windows.Forms.RadioButton()
        Me.OpenFileDialogImage = New System.Windows.Forms.OpenFileDialog()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picIcon.Location = New System.Drawing.Point(3, 3)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(64, 64)
        Me.picIcon.TabIndex = 0
        '
        'rdbIcon
        '
        Me.rdbIcon.AutoSize = True
        Me.rdbIcon.Text = "Icon"
        Me.rdbIcon.UseVisualStyleBackColor = True
        Me.rdbIcon.Location = New System.Drawing.Point(90, 10)
        Me.rdbIcon.Name = "rdbIcon"
        Me.rdbIcon.Size = New System.Drawing.Size(100, 17)
        Me.rdbIcon.TabIndex = 1
        '
        'rdbFlowLine
        '
        Me.rdbFlowLine.AutoSize = True
        Me.rdbFlowLine.Text = "Flow Line"
        Me.rdbFlowLine.UseVisualStyleBackColor = True
        Me.rdbFlowLine.Location = New System.Drawing.Point(90, 36)
        Me.rdbFlowLine.Name = "rdbFlowLine"
        Me.rdbFlowLine.Size = New System.Drawing.Size(100, 17)
        Me.rdbFlowLine.TabIndex = 2
        '
        'OpenFileDialogImage
        '
        Me.OpenFileDialogImage.Filter = "Image Files(*.bmp;*.jpg;*.jpeg;*.png;*.gif)|*.bmp;*.jpg;*.jpeg;*.png;*.gif"
        '
        'wizPicture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.rdbIcon)
        Me.Controls.Add(Me.rdbFlowLine)
        Me.Name = "wizPicture"
        Me.Size = New System.Drawing.Size(316, 102)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents rdbIcon As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFlowLine As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialogImage As System.Windows.Forms.OpenFileDialog

End Class
