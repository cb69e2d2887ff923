<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSensorFuncs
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
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkExclude = New System.Windows.Forms.CheckBox()
        Me.chkIsFromInPart = New System.Windows.Forms.CheckBox()
        Me.btnExpressionCalc = New System.Windows.Forms.Button()
        Me.txtExpression = New System.Windows.Forms.TextBox()
        Me.txtGlbPartKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlModify = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.pnlCreateModify = New System.Windows.Forms.Panel()
        Me.rdbModify = New System.Windows.Forms.RadioButton()
        Me.rdbCreate = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlModify.SuspendLayout()
        Me.pnlCreateModify.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 3)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(194, 82)
        Me.ListBox1.TabIndex = 0
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(92, 12)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnApply)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 316)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 47)
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkExclude)
        Me.Panel2.Controls.Add(Me.chkIsFromInPart)
        Me.Panel2.Controls.Add(Me.btnExpressionCalc)
        Me.Panel2.Controls.Add(Me.txtExpression)
        Me.Panel2.Controls.Add(Me.txtGlbPartKey)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtName)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 144)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 172)
        Me.Panel2.TabIndex = 3
        '
        'chkExclude
        '
        Me.chkExclude.AutoSize = True
        Me.chkExclude.Location = New System.Drawing.Point(32, 147)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.Size = New System.Drawing.Size(131, 17)
        Me.chkExclude.TabIndex = 18
        Me.chkExclude.Text = "Exclude From Analysis"
        Me.chkExclude.UseVisualStyleBackColor = True
        '
        'chkIsFromInPart
        '
        Me.chkIsFromInPart.AutoSize = True
        Me.chkIsFromInPart.Location = New System.Drawing.Point(21, 65)
        Me.chkIsFromInPart.Name = "chkIsFromInPart"
        Me.chkIsFromInPart.Size = New System.Drawing.Size(94, 17)
        Me.chkIsFromInPart.TabIndex = 17
        Me.chkIsFromInPart.Text = "Is From In Part"
        Me.chkIsFromInPart.UseVisualStyleBackColor = True
        '
        'btnExpressionCalc
        '
        Me.btnExpressionCalc.Image = Global.ELBEVEL.My.Resources.Resources.calc
        Me.btnExpressionCalc.Location = New System.Drawing.Point(3, 110)
        Me.btnExpressionCalc.Name = "btnExpressionCalc"
        Me.btnExpressionCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnExpressionCalc.TabIndex = 16
        Me.btnExpressionCalc.Text = "..."
        Me.btnExpressionCalc.UseVisualStyleBackColor = True
        '
        'txtExpression
        '
        Me.txtExpression.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExpression.Location = New System.Drawing.Point(32, 114)
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.Size = New System.Drawing.Size(165, 20)
        Me.txtExpression.TabIndex = 2
        '
        'txtGlbPartKey
        '
        Me.txtGlbPartKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGlbPartKey.Location = New System.Drawing.Point(104, 39)
        Me.txtGlbPartKey.Name = "txtGlbPartKey"
        Me.txtGlbPartKey.Size = New System.Drawing.Size(93, 20)
        Me.txtGlbPartKey.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Global Part Key"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(63, 13)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(134, 20)
        Me.txtName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Expression"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'pnlModify
        '
        Me.pnlModify.Controls.Add(Me.btnDelete)
        Me.pnlModify.Controls.Add(Me.ListBox1)
        Me.pnlModify.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlModify.Location = New System.Drawing.Point(0, 32)
        Me.pnlModify.Name = "pnlModify"
        Me.pnlModify.Size = New System.Drawing.Size(200, 112)
        Me.pnlModify.TabIndex = 4
        Me.pnlModify.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(122, 86)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'pnlCreateModify
        '
        Me.pnlCreateModify.Controls.Add(Me.rdbModify)
        Me.pnlCreateModify.Controls.Add(Me.rdbCreate)
        Me.pnlCreateModify.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCreateModify.Location = New System.Drawing.Point(0, 0)
        Me.pnlCreateModify.Name = "pnlCreateModify"
        Me.pnlCreateModify.Size = New System.Drawing.Size(200, 32)
        Me.pnlCreateModify.TabIndex = 5
        '
        'rdbModify
        '
        Me.rdbModify.AutoSize = True
        Me.rdbModify.Location = New System.Drawing.Point(142, 8)
        Me.rdbModify.Name = "rdbModify"
        Me.rdbModify.Size = New System.Drawing.Size(56, 17)
        Me.rdbModify.TabIndex = 0
        Me.rdbModify.Text = "Modify"
        Me.rdbModify.UseVisualStyleBackColor = True
        '
        'rdbCreate
        '
        Me.rdbCreate.AutoSize = True
        Me.rdbCreate.Checked = True
        Me.rdbCreate.Location = New System.Drawing.Point(61, 8)
        Me.rdbCreate.Name = "rdbCreate"
        Me.rdbCreate.Size = New System.Drawing.Size(56, 17)
        Me.rdbCreate.TabIndex = 0
        Me.rdbCreate.TabStop = True
        Me.rdbCreate.Text = "Create"
        Me.rdbCreate.UseVisualStyleBackColor = True
        '
        'ctlSensorFuncs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlModify)
        Me.Controls.Add(Me.pnlCreateModify)
        Me.MinimumSize = New System.Drawing.Size(200, 0)
        Me.Name = "ctlSensorFuncs"
        Me.Size = New System.Drawing.Size(200, 363)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlModify.ResumeLayout(False)
        Me.pnlCreateModify.ResumeLayout(False)
        Me.pnlCreateModify.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGlbPartKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlModify As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents pnlCreateModify As System.Windows.Forms.Panel
    Friend WithEvents rdbModify As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnExpressionCalc As System.Windows.Forms.Button
    Friend WithEvents chkIsFromInPart As System.Windows.Forms.CheckBox
    Friend WithEvents chkExclude As System.Windows.Forms.CheckBox

End Class
