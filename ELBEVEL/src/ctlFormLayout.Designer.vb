<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFormLayout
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
        Me.txtFrameName = New System.Windows.Forms.TextBox
        Me.rdbExisting = New System.Windows.Forms.RadioButton
        Me.rdbNew = New System.Windows.Forms.RadioButton
        Me.lboxFrames = New System.Windows.Forms.ListBox
        Me.btnAddToFrame = New System.Windows.Forms.Button
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.btnMoveChecked = New System.Windows.Forms.Button
        Me.btnMoveToTopLevel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkExpandFrame = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtDisplayHide = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkDepInverse = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDepHideValue = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDependent = New System.Windows.Forms.TextBox
        Me.btnModifyFrame = New System.Windows.Forms.Button
        Me.btnDeleteFrame = New System.Windows.Forms.Button
        Me.btnSetFormLayout = New System.Windows.Forms.Button
        Me.btnRemoveFormControl = New System.Windows.Forms.Button
        Me.btnUpdateTree = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFrameName
        '
        Me.txtFrameName.Location = New System.Drawing.Point(30, 27)
        Me.txtFrameName.Name = "txtFrameName"
        Me.txtFrameName.Size = New System.Drawing.Size(133, 20)
        Me.txtFrameName.TabIndex = 4
        '
        'rdbExisting
        '
        Me.rdbExisting.AutoSize = True
        Me.rdbExisting.Location = New System.Drawing.Point(93, 3)
        Me.rdbExisting.Name = "rdbExisting"
        Me.rdbExisting.Size = New System.Drawing.Size(61, 17)
        Me.rdbExisting.TabIndex = 3
        Me.rdbExisting.Text = "Existing"
        Me.rdbExisting.UseVisualStyleBackColor = True
        '
        'rdbNew
        '
        Me.rdbNew.AutoSize = True
        Me.rdbNew.Checked = True
        Me.rdbNew.Location = New System.Drawing.Point(30, 3)
        Me.rdbNew.Name = "rdbNew"
        Me.rdbNew.Size = New System.Drawing.Size(47, 17)
        Me.rdbNew.TabIndex = 3
        Me.rdbNew.TabStop = True
        Me.rdbNew.Text = "New"
        Me.rdbNew.UseVisualStyleBackColor = True
        '
        'lboxFrames
        '
        Me.lboxFrames.FormattingEnabled = True
        Me.lboxFrames.Location = New System.Drawing.Point(30, 82)
        Me.lboxFrames.Name = "lboxFrames"
        Me.lboxFrames.Size = New System.Drawing.Size(155, 82)
        Me.lboxFrames.TabIndex = 2
        '
        'btnAddToFrame
        '
        Me.btnAddToFrame.Location = New System.Drawing.Point(30, 55)
        Me.btnAddToFrame.Name = "btnAddToFrame"
        Me.btnAddToFrame.Size = New System.Drawing.Size(133, 23)
        Me.btnAddToFrame.TabIndex = 1
        Me.btnAddToFrame.Text = "Add Checked to Frame"
        Me.btnAddToFrame.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Location = New System.Drawing.Point(23, 24)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(266, 431)
        Me.TreeView1.TabIndex = 0
        '
        'btnMoveChecked
        '
        Me.btnMoveChecked.Location = New System.Drawing.Point(326, 7)
        Me.btnMoveChecked.Name = "btnMoveChecked"
        Me.btnMoveChecked.Size = New System.Drawing.Size(176, 23)
        Me.btnMoveChecked.TabIndex = 5
        Me.btnMoveChecked.Text = "Move Checked above Selected"
        Me.btnMoveChecked.UseVisualStyleBackColor = True
        '
        'btnMoveToTopLevel
        '
        Me.btnMoveToTopLevel.Location = New System.Drawing.Point(326, 36)
        Me.btnMoveToTopLevel.Name = "btnMoveToTopLevel"
        Me.btnMoveToTopLevel.Size = New System.Drawing.Size(176, 23)
        Me.btnMoveToTopLevel.TabIndex = 6
        Me.btnMoveToTopLevel.Text = "Move Checked to Top Level"
        Me.btnMoveToTopLevel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkExpandFrame)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btnModifyFrame)
        Me.Panel1.Controls.Add(Me.btnDeleteFrame)
        Me.Panel1.Controls.Add(Me.rdbNew)
        Me.Panel1.Controls.Add(Me.btnAddToFrame)
        Me.Panel1.Controls.Add(Me.lboxFrames)
        Me.Panel1.Controls.Add(Me.txtFrameName)
        Me.Panel1.Controls.Add(Me.rdbExisting)
        Me.Panel1.Location = New System.Drawing.Point(295, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(253, 367)
        Me.Panel1.TabIndex = 7
        '
        'chkExpandFrame
        '
        Me.chkExpandFrame.AutoSize = True
        Me.chkExpandFrame.Checked = True
        Me.chkExpandFrame.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpandFrame.Location = New System.Drawing.Point(19, 319)
        Me.chkExpandFrame.Name = "chkExpandFrame"
        Me.chkExpandFrame.Size = New System.Drawing.Size(145, 17)
        Me.chkExpandFrame.TabIndex = 10
        Me.chkExpandFrame.Text = "Expand Frame by Default"
        Me.chkExpandFrame.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDisplayHide)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkDepInverse)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDepHideValue)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtDependent)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 197)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(239, 116)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Visibility Dependency"
        '
        'txtDisplayHide
        '
        Me.txtDisplayHide.Location = New System.Drawing.Point(82, 89)
        Me.txtDisplayHide.Name = "txtDisplayHide"
        Me.txtDisplayHide.ReadOnly = True
        Me.txtDisplayHide.Size = New System.Drawing.Size(151, 20)
        Me.txtDisplayHide.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Hide Frame if"
        '
        'chkDepInverse
        '
        Me.chkDepInverse.AutoSize = True
        Me.chkDepInverse.Location = New System.Drawing.Point(10, 65)
        Me.chkDepInverse.Name = "chkDepInverse"
        Me.chkDepInverse.Size = New System.Drawing.Size(197, 17)
        Me.chkDepInverse.TabIndex = 10
        Me.chkDepInverse.Text = "Inverse (Hide if Exp not equal value)"
        Me.chkDepInverse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Hide Value"
        '
        'txtDepHideValue
        '
        Me.txtDepHideValue.Location = New System.Drawing.Point(71, 39)
        Me.txtDepHideValue.Name = "txtDepHideValue"
        Me.txtDepHideValue.Size = New System.Drawing.Size(162, 20)
        Me.txtDepHideValue.TabIndex = 8
        Me.txtDepHideValue.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Expression"
        '
        'txtDependent
        '
        Me.txtDependent.Location = New System.Drawing.Point(71, 13)
        Me.txtDependent.Name = "txtDependent"
        Me.txtDependent.Size = New System.Drawing.Size(162, 20)
        Me.txtDependent.TabIndex = 6
        '
        'btnModifyFrame
        '
        Me.btnModifyFrame.Location = New System.Drawing.Point(63, 340)
        Me.btnModifyFrame.Name = "btnModifyFrame"
        Me.btnModifyFrame.Size = New System.Drawing.Size(91, 23)
        Me.btnModifyFrame.TabIndex = 8
        Me.btnModifyFrame.Text = "Modify Frame"
        Me.btnModifyFrame.UseVisualStyleBackColor = True
        '
        'btnDeleteFrame
        '
        Me.btnDeleteFrame.Location = New System.Drawing.Point(53, 170)
        Me.btnDeleteFrame.Name = "btnDeleteFrame"
        Me.btnDeleteFrame.Size = New System.Drawing.Size(89, 23)
        Me.btnDeleteFrame.TabIndex = 5
        Me.btnDeleteFrame.Text = "Delete Frame"
        Me.btnDeleteFrame.UseVisualStyleBackColor = True
        '
        'btnSetFormLayout
        '
        Me.btnSetFormLayout.Location = New System.Drawing.Point(95, 3)
        Me.btnSetFormLayout.Name = "btnSetFormLayout"
        Me.btnSetFormLayout.Size = New System.Drawing.Size(200, 23)
        Me.btnSetFormLayout.TabIndex = 8
        Me.btnSetFormLayout.Text = "Create Form Layout from User Props"
        Me.btnSetFormLayout.UseVisualStyleBackColor = True
        '
        'btnRemoveFormControl
        '
        Me.btnRemoveFormControl.Location = New System.Drawing.Point(346, 434)
        Me.btnRemoveFormControl.Name = "btnRemoveFormControl"
        Me.btnRemoveFormControl.Size = New System.Drawing.Size(145, 23)
        Me.btnRemoveFormControl.TabIndex = 9
        Me.btnRemoveFormControl.Text = "Remove Form Control"
        Me.btnRemoveFormControl.UseVisualStyleBackColor = True
        '
        'btnUpdateTree
        '
        Me.btnUpdateTree.Location = New System.Drawing.Point(13, 3)
        Me.btnUpdateTree.Name = "btnUpdateTree"
        Me.btnUpdateTree.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdateTree.TabIndex = 10
        Me.btnUpdateTree.Text = "Update"
        Me.btnUpdateTree.UseVisualStyleBackColor = True
        '
        'ctlFormLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnUpdateTree)
        Me.Controls.Add(Me.btnRemoveFormControl)
        Me.Controls.Add(Me.btnSetFormLayout)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnMoveToTopLevel)
        Me.Controls.Add(Me.btnMoveChecked)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "ctlFormLayout"
        Me.Size = New System.Drawing.Size(551, 460)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFrameName As System.Windows.Forms.TextBox
    Friend WithEvents rdbExisting As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNew As System.Windows.Forms.RadioButton
    Friend WithEvents lboxFrames As System.Windows.Forms.ListBox
    Friend WithEvents btnAddToFrame As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents btnMoveChecked As System.Windows.Forms.Button
    Friend WithEvents btnMoveToTopLevel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDeleteFrame As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDependent As System.Windows.Forms.TextBox
    Friend WithEvents btnModifyFrame As System.Windows.Forms.Button
    Friend WithEvents btnSetFormLayout As System.Windows.Forms.Button
    Friend WithEvents btnRemoveFormControl As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDepInverse As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDepHideValue As System.Windows.Forms.TextBox
    Friend WithEvents chkExpandFrame As System.Windows.Forms.CheckBox
    Friend WithEvents txtDisplayHide As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnUpdateTree As System.Windows.Forms.Button

End Class
