<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizOneSolverProp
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
        Me.chkGiveUserChoice = New System.Windows.Forms.CheckBox
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.chkAdvanced = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'chkGiveUserChoice
        '
        Me.chkGiveUserChoice.AutoSize = True
        Me.chkGiveUserChoice.Checked = True
        Me.chkGiveUserChoice.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGiveUserChoice.Location = New System.Drawing.Point(117, 3)
        Me.chkGiveUserChoice.Name = "chkGiveUserChoice"
        Me.chkGiveUserChoice.Size = New System.Drawing.Size(127, 17)
        Me.chkGiveUserChoice.TabIndex = 1
        Me.chkGiveUserChoice.Text = "Give User the Choice"
        Me.chkGiveUserChoice.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(55, 39)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(122, 20)
        Me.txtValue.TabIndex = 2
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(183, 38)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(130, 21)
        Me.cboUnit.TabIndex = 3
        '
        'chkAdvanced
        '
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.Location = New System.Drawing.Point(117, 82)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(117, 17)
        Me.chkAdvanced.TabIndex = 4
        Me.chkAdvanced.Text = "Advanced Property"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        '
        'wizOneSolverProp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkAdvanced)
        Me.Controls.Add(Me.cboUnit)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.chkGiveUserChoice)
        Me.Name = "wizOneSolverProp"
        Me.Size = New System.Drawing.Size(316, 102)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkGiveUserChoice As System.Windows.Forms.CheckBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents chkAdvanced As System.Windows.Forms.CheckBox

End Class
