<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLibraryLocations
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.btnApply = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPartsLibLocation = New System.Windows.Forms.TextBox
        Me.txtModelsLocation = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtImagesLocation = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtMaterialLibLocation = New System.Windows.Forms.TextBox
        Me.btnRestDef = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(15, 168)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Parts Library Location"
        '
        'txtPartsLibLocation
        '
        Me.txtPartsLibLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPartsLibLocation.Location = New System.Drawing.Point(15, 25)
        Me.txtPartsLibLocation.Name = "txtPartsLibLocation"
        Me.txtPartsLibLocation.Size = New System.Drawing.Size(211, 20)
        Me.txtPartsLibLocation.TabIndex = 4
        '
        'txtModelsLocation
        '
        Me.txtModelsLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModelsLocation.Location = New System.Drawing.Point(15, 103)
        Me.txtModelsLocation.Name = "txtModelsLocation"
        Me.txtModelsLocation.Size = New System.Drawing.Size(211, 20)
        Me.txtModelsLocation.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(122, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Models Default Location"
        '
        'txtImagesLocation
        '
        Me.txtImagesLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImagesLocation.Location = New System.Drawing.Point(15, 142)
        Me.txtImagesLocation.Name = "txtImagesLocation"
        Me.txtImagesLocation.Size = New System.Drawing.Size(211, 20)
        Me.txtImagesLocation.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(122, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Images Default Location"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(127, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Materials Library Location"
        '
        'txtMaterialLibLocation
        '
        Me.txtMaterialLibLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaterialLibLocation.Location = New System.Drawing.Point(15, 64)
        Me.txtMaterialLibLocation.Name = "txtMaterialLibLocation"
        Me.txtMaterialLibLocation.Size = New System.Drawing.Size(211, 20)
        Me.txtMaterialLibLocation.TabIndex = 4
        '
        'btnRestDef
        '
        Me.btnRestDef.Location = New System.Drawing.Point(108, 168)
        Me.btnRestDef.Name = "btnRestDef"
        Me.btnRestDef.Size = New System.Drawing.Size(94, 23)
        Me.btnRestDef.TabIndex = 17
        Me.btnRestDef.Text = "Restore Defaults"
        Me.btnRestDef.UseVisualStyleBackColor = True
        '
        'frmLibraryLocations
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(241, 205)
        Me.Controls.Add(Me.btnRestDef)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtImagesLocation)
        Me.Controls.Add(Me.txtModelsLocation)
        Me.Controls.Add(Me.txtMaterialLibLocation)
        Me.Controls.Add(Me.txtPartsLibLocation)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnApply)
        Me.Name = "frmLibraryLocations"
        Me.Text = "Library Locations"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPartsLibLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtModelsLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtImagesLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtMaterialLibLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnRestDef As System.Windows.Forms.Button
End Class
