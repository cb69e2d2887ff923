<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTextBox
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
        Me.MoverPictureBox = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SizerPictureBox = New System.Windows.Forms.PictureBox()
        Me.DeletePictureBox = New System.Windows.Forms.PictureBox()
        Me.SavePictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.MoverPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SizerPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DeletePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SavePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MoverPictureBox
        '
        Me.MoverPictureBox.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.MoverPictureBox.Image = Global.ELBEVEL.My.Resources.Resources.arrow_plain_blue_N_E_S_W
        Me.MoverPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.MoverPictureBox.Name = "MoverPictureBox"
        Me.MoverPictureBox.Size = New System.Drawing.Size(15, 14)
        Me.MoverPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.MoverPictureBox.TabIndex = 0
        Me.MoverPictureBox.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(177, 132)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SizerPictureBox
        '
        Me.SizerPictureBox.BackColor = System.Drawing.Color.White
        Me.SizerPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SizerPictureBox.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.SizerPictureBox.Location = New System.Drawing.Point(175, 133)
        Me.SizerPictureBox.Name = "SizerPictureBox"
        Me.SizerPictureBox.Size = New System.Drawing.Size(10, 10)
        Me.SizerPictureBox.TabIndex = 2
        Me.SizerPictureBox.TabStop = False
        '
        'DeletePictureBox
        '
        Me.DeletePictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DeletePictureBox.Image = Global.ELBEVEL.My.Resources.Resources.delete_red
        Me.DeletePictureBox.Location = New System.Drawing.Point(169, 0)
        Me.DeletePictureBox.Name = "DeletePictureBox"
        Me.DeletePictureBox.Size = New System.Drawing.Size(14, 14)
        Me.DeletePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DeletePictureBox.TabIndex = 3
        Me.DeletePictureBox.TabStop = False
        '
        'SavePictureBox
        '
        Me.SavePictureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SavePictureBox.Image = Global.ELBEVEL.My.Resources.Resources.SavAs
        Me.SavePictureBox.Location = New System.Drawing.Point(19, 0)
        Me.SavePictureBox.Name = "SavePictureBox"
        Me.SavePictureBox.Size = New System.Drawing.Size(14, 14)
        Me.SavePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SavePictureBox.TabIndex = 4
        Me.SavePictureBox.TabStop = False
        '
        'ctlTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.SizerPictureBox)
        Me.Controls.Add(Me.SavePictureBox)
        Me.Controls.Add(Me.DeletePictureBox)
        Me.Controls.Add(Me.MoverPictureBox)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "ctlTextBox"
        Me.Size = New System.Drawing.Size(192, 143)
        CType(Me.MoverPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SizerPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DeletePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SavePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MoverPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SizerPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DeletePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SavePictureBox As System.Windows.Forms.PictureBox

End Class
