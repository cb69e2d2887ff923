<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizSPropTwoChoices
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
        Me.Choice1RadioButton = New System.Windows.Forms.RadioButton()
        Me.Choice2RadioButton = New System.Windows.Forms.RadioButton()
        Me.chkGiveUserChoice = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Choice1RadioButton
        '
        Me.Choice1RadioButton.AutoSize = True
        Me.Choice1RadioButton.Location = New System.Drawing.Point(43, 27)
        Me.Choice1RadioButton.Name = "Choice1RadioButton"
        Me.Choice1RadioButton.Size = New System.Drawing.Size(67, 17)
        Me.Choice1RadioButton.TabIndex = 0
        Me.Choice1RadioButton.TabStop = True
        Me.Choice1RadioButton.Text = "Choice 1"
        Me.Choice1RadioButton.UseVisualStyleBackColor = True
        '
        'Choice2RadioButton
        '
        Me.Choice2RadioButton.AutoSize = True
        Me.Choice2RadioButton.Location = New System.Drawing.Point(43, 61)
        Me.Choice2RadioButton.Name = "Choice2RadioButton"
        Me.Choice2RadioButton.Size = New System.Drawing.Size(67, 17)
        Me.Choice2RadioButton.TabIndex = 0
        Me.Choice2RadioButton.TabStop = True
        Me.Choice2RadioButton.Text = "Choice 2"
        Me.Choice2RadioButton.UseVisualStyleBackColor = True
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
        'wizSPropTwoChoices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkGiveUserChoice)
        Me.Controls.Add(Me.Choice2RadioButton)
        Me.Controls.Add(Me.Choice1RadioButton)
        Me.Name = "wizTwoChoices"
        Me.Size = New System.Drawing.Size(316, 102)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Choice1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Choice2RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents chkGiveUserChoice As System.Windows.Forms.CheckBox
End Class
