<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlObjRep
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
        Me.components = New System.ComponentModel.Container
        Me.picObject = New System.Windows.Forms.PictureBox
        Me.lblType = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ModifyPartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UpdatePartsInModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UploadPartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.picObject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picObject
        '
        Me.picObject.Location = New System.Drawing.Point(0, 0)
        Me.picObject.Name = "picObject"
        Me.picObject.Size = New System.Drawing.Size(40, 40)
        Me.picObject.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picObject.TabIndex = 0
        Me.picObject.TabStop = False
        '
        'lblType
        '
        Me.lblType.AutoEllipsis = True
        Me.lblType.Location = New System.Drawing.Point(39, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(71, 40)
        Me.lblType.TabIndex = 1
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModifyPartToolStripMenuItem, Me.CopyToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.UpdatePartsInModelToolStripMenuItem, Me.UploadPartToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(192, 136)
        '
        'ModifyPartToolStripMenuItem
        '
        Me.ModifyPartToolStripMenuItem.Name = "ModifyPartToolStripMenuItem"
        Me.ModifyPartToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ModifyPartToolStripMenuItem.Text = "Modify Part"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'UpdatePartsInModelToolStripMenuItem
        '
        Me.UpdatePartsInModelToolStripMenuItem.Name = "UpdatePartsInModelToolStripMenuItem"
        Me.UpdatePartsInModelToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.UpdatePartsInModelToolStripMenuItem.Text = "Update Parts in Model"
        '
        'UploadPartToolStripMenuItem
        '
        Me.UploadPartToolStripMenuItem.Name = "UploadPartToolStripMenuItem"
        Me.UploadPartToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.UploadPartToolStripMenuItem.Text = "Upload Part"
        '
        'ctlObjRep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.picObject)
        Me.Name = "ctlObjRep"
        Me.Size = New System.Drawing.Size(110, 40)
        CType(Me.picObject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picObject As System.Windows.Forms.PictureBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ModifyPartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdatePartsInModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadPartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
