<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formWizardPart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim ModelNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Model")
        Dim GeometryNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Geometry")
        Dim BCsNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Boundary Conditions")
        Dim MaterialsNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Materials")
        Dim MeshNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Mesh")
        Dim MiscNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Miscellaneous")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formWizardPart))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.StepNameLabel = New System.Windows.Forms.Label()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.QuestionLabel = New System.Windows.Forms.Label()
        Me.ctrlPanel = New System.Windows.Forms.Panel()
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.StepNameLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(680, 69)
        Me.Panel1.TabIndex = 0
        '
        'StepNameLabel
        '
        Me.StepNameLabel.AutoSize = True
        Me.StepNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepNameLabel.Location = New System.Drawing.Point(41, 20)
        Me.StepNameLabel.Name = "StepNameLabel"
        Me.StepNameLabel.Size = New System.Drawing.Size(98, 24)
        Me.StepNameLabel.TabIndex = 0
        Me.StepNameLabel.Text = "Step Title"
        '
        'BackButton
        '
        Me.BackButton.Location = New System.Drawing.Point(408, 414)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(75, 23)
        Me.BackButton.TabIndex = 1
        Me.BackButton.Text = "< Back"
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'NextButton
        '
        Me.NextButton.Enabled = False
        Me.NextButton.Location = New System.Drawing.Point(489, 414)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(75, 23)
        Me.NextButton.TabIndex = 1
        Me.NextButton.Text = "Next >"
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(570, 414)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gray
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 69)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(165, 380)
        Me.Panel2.TabIndex = 2
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        ModelNode.Name = "ModelNode"
        ModelNode.Text = "Model"
        GeometryNode.Name = "GeometryNode"
        GeometryNode.Text = "Geometry"
        BCsNode.Name = "BCsNode"
        BCsNode.Text = "Boundary Conditions"
        MaterialsNode.Name = "MaterialsNode"
        MaterialsNode.Text = "Materials"
        MeshNode.Name = "MeshNode"
        MeshNode.Text = "Mesh"
        MiscNode.Name = "MiscNode"
        MiscNode.Text = "Miscellaneous"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {ModelNode, GeometryNode, BCsNode, MaterialsNode, MeshNode, MiscNode})
        Me.TreeView1.Size = New System.Drawing.Size(165, 380)
        Me.TreeView1.TabIndex = 4
        Me.TreeView1.TabStop = False
        '
        'QuestionLabel
        '
        Me.QuestionLabel.AutoSize = True
        Me.QuestionLabel.Location = New System.Drawing.Point(180, 83)
        Me.QuestionLabel.Name = "QuestionLabel"
        Me.QuestionLabel.Size = New System.Drawing.Size(117, 13)
        Me.QuestionLabel.TabIndex = 3
        Me.QuestionLabel.Text = "Question? or Command"
        '
        'ctrlPanel
        '
        Me.ctrlPanel.BackColor = System.Drawing.Color.White
        Me.ctrlPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ctrlPanel.Location = New System.Drawing.Point(171, 110)
        Me.ctrlPanel.Name = "ctrlPanel"
        Me.ctrlPanel.Size = New System.Drawing.Size(497, 229)
        Me.ctrlPanel.TabIndex = 4
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.DescriptionTextBox.Location = New System.Drawing.Point(171, 345)
        Me.DescriptionTextBox.Multiline = True
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.ReadOnly = True
        Me.DescriptionTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DescriptionTextBox.Size = New System.Drawing.Size(497, 63)
        Me.DescriptionTextBox.TabIndex = 6
        Me.DescriptionTextBox.Text = "Description/Tips of what to do"
        '
        'formWizardPart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 449)
        Me.Controls.Add(Me.DescriptionTextBox)
        Me.Controls.Add(Me.ctrlPanel)
        Me.Controls.Add(Me.QuestionLabel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.NextButton)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formWizardPart"
        Me.Text = "ThermoFlo Wizard"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StepNameLabel As System.Windows.Forms.Label
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents QuestionLabel As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ctrlPanel As System.Windows.Forms.Panel
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
End Class
