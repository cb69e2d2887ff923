<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSearch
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
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.rdbModelParts = New System.Windows.Forms.RadioButton()
        Me.rdbCompLibrary = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlForObjRep = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPrtName = New System.Windows.Forms.TextBox()
        Me.txtPTypeDesc = New System.Windows.Forms.TextBox()
        Me.txtPTypeName = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(3, 30)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(116, 20)
        Me.txtSearch.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(125, 28)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(3, 57)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(208, 108)
        Me.ListBox1.TabIndex = 2
        '
        'rdbModelParts
        '
        Me.rdbModelParts.AutoSize = True
        Me.rdbModelParts.Checked = True
        Me.rdbModelParts.Location = New System.Drawing.Point(3, 5)
        Me.rdbModelParts.Name = "rdbModelParts"
        Me.rdbModelParts.Size = New System.Drawing.Size(81, 17)
        Me.rdbModelParts.TabIndex = 3
        Me.rdbModelParts.TabStop = True
        Me.rdbModelParts.Text = "Model Parts"
        Me.rdbModelParts.UseVisualStyleBackColor = True
        '
        'rdbCompLibrary
        '
        Me.rdbCompLibrary.AutoSize = True
        Me.rdbCompLibrary.Location = New System.Drawing.Point(98, 5)
        Me.rdbCompLibrary.Name = "rdbCompLibrary"
        Me.rdbCompLibrary.Size = New System.Drawing.Size(113, 17)
        Me.rdbCompLibrary.TabIndex = 3
        Me.rdbCompLibrary.Text = "Component Library"
        Me.rdbCompLibrary.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlForObjRep)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtPrtName)
        Me.Panel1.Controls.Add(Me.txtPTypeDesc)
        Me.Panel1.Controls.Add(Me.txtPTypeName)
        Me.Panel1.Location = New System.Drawing.Point(3, 172)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(208, 143)
        Me.Panel1.TabIndex = 4
        '
        'pnlForObjRep
        '
        Me.pnlForObjRep.Location = New System.Drawing.Point(9, 80)
        Me.pnlForObjRep.Name = "pnlForObjRep"
        Me.pnlForObjRep.Size = New System.Drawing.Size(188, 56)
        Me.pnlForObjRep.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Prt Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "PType Desc"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "PType Name"
        '
        'txtPrtName
        '
        Me.txtPrtName.Location = New System.Drawing.Point(78, 54)
        Me.txtPrtName.Name = "txtPrtName"
        Me.txtPrtName.Size = New System.Drawing.Size(119, 20)
        Me.txtPrtName.TabIndex = 0
        '
        'txtPTypeDesc
        '
        Me.txtPTypeDesc.Location = New System.Drawing.Point(78, 29)
        Me.txtPTypeDesc.Name = "txtPTypeDesc"
        Me.txtPTypeDesc.Size = New System.Drawing.Size(119, 20)
        Me.txtPTypeDesc.TabIndex = 0
        '
        'txtPTypeName
        '
        Me.txtPTypeName.Location = New System.Drawing.Point(78, 3)
        Me.txtPTypeName.Name = "txtPTypeName"
        Me.txtPTypeName.Size = New System.Drawing.Size(119, 20)
        Me.txtPTypeName.TabIndex = 0
        '
        'ctlSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.rdbCompLibrary)
        Me.Controls.Add(Me.rdbModelParts)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Name = "ctlSearch"
        Me.Size = New System.Drawing.Size(223, 315)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents rdbModelParts As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCompLibrary As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrtName As System.Windows.Forms.TextBox
    Friend WithEvents txtPTypeDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtPTypeName As System.Windows.Forms.TextBox
    Friend WithEvents pnlForObjRep As System.Windows.Forms.Panel

End Class
