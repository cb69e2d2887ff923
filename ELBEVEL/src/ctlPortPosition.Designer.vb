<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPortPosition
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
        Me.components = New System.ComponentModel.Container
        Me.picPart = New System.Windows.Forms.PictureBox
        Me.picPort = New System.Windows.Forms.PictureBox
        Me.btnBotRight = New System.Windows.Forms.Button
        Me.btnMidRight = New System.Windows.Forms.Button
        Me.btnTopRight = New System.Windows.Forms.Button
        Me.btnTopMid = New System.Windows.Forms.Button
        Me.btnTopLeft = New System.Windows.Forms.Button
        Me.btnMidLeft = New System.Windows.Forms.Button
        Me.btnBotLeft = New System.Windows.Forms.Button
        Me.btnBotMid = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnMid = New System.Windows.Forms.Button
        CType(Me.picPart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picPart
        '
        Me.picPart.BackColor = System.Drawing.Color.White
        Me.picPart.Location = New System.Drawing.Point(36, 33)
        Me.picPart.Name = "picPart"
        Me.picPart.Size = New System.Drawing.Size(80, 80)
        Me.picPart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPart.TabIndex = 0
        Me.picPart.TabStop = False
        '
        'picPort
        '
        Me.picPort.BackColor = System.Drawing.Color.Blue
        Me.picPort.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.picPort.Location = New System.Drawing.Point(72, 67)
        Me.picPort.Name = "picPort"
        Me.picPort.Size = New System.Drawing.Size(10, 10)
        Me.picPort.TabIndex = 1
        Me.picPort.TabStop = False
        '
        'btnBotRight
        '
        Me.btnBotRight.Location = New System.Drawing.Point(122, 127)
        Me.btnBotRight.Name = "btnBotRight"
        Me.btnBotRight.Size = New System.Drawing.Size(28, 23)
        Me.btnBotRight.TabIndex = 2
        Me.btnBotRight.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnBotRight, "Snap to Bottom Right")
        Me.btnBotRight.UseVisualStyleBackColor = True
        '
        'btnMidRight
        '
        Me.btnMidRight.Location = New System.Drawing.Point(122, 64)
        Me.btnMidRight.Name = "btnMidRight"
        Me.btnMidRight.Size = New System.Drawing.Size(28, 23)
        Me.btnMidRight.TabIndex = 2
        Me.btnMidRight.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnMidRight, "Snap to Middle Right")
        Me.btnMidRight.UseVisualStyleBackColor = True
        '
        'btnTopRight
        '
        Me.btnTopRight.Location = New System.Drawing.Point(122, 0)
        Me.btnTopRight.Name = "btnTopRight"
        Me.btnTopRight.Size = New System.Drawing.Size(28, 23)
        Me.btnTopRight.TabIndex = 2
        Me.btnTopRight.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnTopRight, "Snap to Top Right")
        Me.btnTopRight.UseVisualStyleBackColor = True
        '
        'btnTopMid
        '
        Me.btnTopMid.Location = New System.Drawing.Point(61, 0)
        Me.btnTopMid.Name = "btnTopMid"
        Me.btnTopMid.Size = New System.Drawing.Size(28, 23)
        Me.btnTopMid.TabIndex = 2
        Me.btnTopMid.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnTopMid, "Snap to Top Middle")
        Me.btnTopMid.UseVisualStyleBackColor = True
        '
        'btnTopLeft
        '
        Me.btnTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.btnTopLeft.Name = "btnTopLeft"
        Me.btnTopLeft.Size = New System.Drawing.Size(28, 23)
        Me.btnTopLeft.TabIndex = 2
        Me.btnTopLeft.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnTopLeft, "Snap to Top Left")
        Me.btnTopLeft.UseVisualStyleBackColor = True
        '
        'btnMidLeft
        '
        Me.btnMidLeft.Location = New System.Drawing.Point(0, 64)
        Me.btnMidLeft.Name = "btnMidLeft"
        Me.btnMidLeft.Size = New System.Drawing.Size(28, 23)
        Me.btnMidLeft.TabIndex = 2
        Me.btnMidLeft.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnMidLeft, "Snap to Middle Left")
        Me.btnMidLeft.UseVisualStyleBackColor = True
        '
        'btnBotLeft
        '
        Me.btnBotLeft.Location = New System.Drawing.Point(0, 127)
        Me.btnBotLeft.Name = "btnBotLeft"
        Me.btnBotLeft.Size = New System.Drawing.Size(28, 23)
        Me.btnBotLeft.TabIndex = 2
        Me.btnBotLeft.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnBotLeft, "Snap to Bottom Left")
        Me.btnBotLeft.UseVisualStyleBackColor = True
        '
        'btnBotMid
        '
        Me.btnBotMid.Location = New System.Drawing.Point(61, 127)
        Me.btnBotMid.Name = "btnBotMid"
        Me.btnBotMid.Size = New System.Drawing.Size(28, 23)
        Me.btnBotMid.TabIndex = 2
        Me.btnBotMid.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnBotMid, "Snap to Bottom Middle")
        Me.btnBotMid.UseVisualStyleBackColor = True
        '
        'btnMid
        '
        Me.btnMid.Location = New System.Drawing.Point(28, 0)
        Me.btnMid.Margin = New System.Windows.Forms.Padding(1)
        Me.btnMid.Name = "btnMid"
        Me.btnMid.Size = New System.Drawing.Size(33, 23)
        Me.btnMid.TabIndex = 3
        Me.btnMid.Text = "mid"
        Me.ToolTip1.SetToolTip(Me.btnMid, "Snap to Middle")
        Me.btnMid.UseVisualStyleBackColor = True
        '
        'ctlPortPosition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.btnMid)
        Me.Controls.Add(Me.btnBotLeft)
        Me.Controls.Add(Me.btnMidLeft)
        Me.Controls.Add(Me.btnTopLeft)
        Me.Controls.Add(Me.btnBotMid)
        Me.Controls.Add(Me.btnTopMid)
        Me.Controls.Add(Me.btnTopRight)
        Me.Controls.Add(Me.btnMidRight)
        Me.Controls.Add(Me.btnBotRight)
        Me.Controls.Add(Me.picPort)
        Me.Controls.Add(Me.picPart)
        Me.Name = "ctlPortPosition"
        CType(Me.picPart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picPart As System.Windows.Forms.PictureBox
    Friend WithEvents picPort As System.Windows.Forms.PictureBox
    Friend WithEvents btnBotRight As System.Windows.Forms.Button
    Friend WithEvents btnMidRight As System.Windows.Forms.Button
    Friend WithEvents btnTopRight As System.Windows.Forms.Button
    Friend WithEvents btnTopMid As System.Windows.Forms.Button
    Friend WithEvents btnTopLeft As System.Windows.Forms.Button
    Friend WithEvents btnMidLeft As System.Windows.Forms.Button
    Friend WithEvents btnBotLeft As System.Windows.Forms.Button
    Friend WithEvents btnBotMid As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnMid As System.Windows.Forms.Button

End Class
