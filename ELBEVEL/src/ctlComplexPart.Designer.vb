<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlComplexPart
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabDisplay = New System.Windows.Forms.TabPage
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.CtlPartGeneral1 = New ELBEVEL.ctlPartGeneral
        Me.tabTables = New System.Windows.Forms.TabPage
        Me.CtlTable1 = New ELBEVEL.ctlTable
        Me.tabProps = New System.Windows.Forms.TabPage
        Me.CtlUserProps1 = New ELBEVEL.ctlUserProps
        Me.tabLayout = New System.Windows.Forms.TabPage
        Me.CtlFormLayout1 = New ELBEVEL.ctlFormLayout
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabTables.SuspendLayout()
        Me.tabProps.SuspendLayout()
        Me.tabLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabDisplay)
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabTables)
        Me.TabControl1.Controls.Add(Me.tabProps)
        Me.TabControl1.Controls.Add(Me.tabLayout)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 641)
        Me.TabControl1.TabIndex = 0
        '
        'tabDisplay
        '
        Me.tabDisplay.AutoScroll = True
        Me.tabDisplay.Location = New System.Drawing.Point(4, 22)
        Me.tabDisplay.Name = "tabDisplay"
        Me.tabDisplay.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDisplay.Size = New System.Drawing.Size(630, 615)
        Me.tabDisplay.TabIndex = 0
        Me.tabDisplay.Text = "Display"
        Me.tabDisplay.UseVisualStyleBackColor = True
        '
        'tabGeneral
        '
        Me.tabGeneral.AutoScroll = True
        Me.tabGeneral.Controls.Add(Me.CtlPartGeneral1)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeneral.Size = New System.Drawing.Size(630, 615)
        Me.tabGeneral.TabIndex = 1
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'CtlPartGeneral1
        '
        Me.CtlPartGeneral1.AutoScroll = True
        Me.CtlPartGeneral1.AutoSize = True
        Me.CtlPartGeneral1.Location = New System.Drawing.Point(6, 6)
        Me.CtlPartGeneral1.Name = "CtlPartGeneral1"
        Me.CtlPartGeneral1.Size = New System.Drawing.Size(487, 647)
        Me.CtlPartGeneral1.TabIndex = 0
        '
        'tabTables
        '
        Me.tabTables.AutoScroll = True
        Me.tabTables.Controls.Add(Me.CtlTable1)
        Me.tabTables.Location = New System.Drawing.Point(4, 22)
        Me.tabTables.Name = "tabTables"
        Me.tabTables.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTables.Size = New System.Drawing.Size(630, 615)
        Me.tabTables.TabIndex = 4
        Me.tabTables.Text = "Tables"
        Me.tabTables.UseVisualStyleBackColor = True
        '
        'CtlTable1
        '
        Me.CtlTable1.AutoScroll = True
        Me.CtlTable1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlTable1.Location = New System.Drawing.Point(3, 3)
        Me.CtlTable1.MinimumSize = New System.Drawing.Size(280, 0)
        Me.CtlTable1.Name = "CtlTable1"
        Me.CtlTable1.Size = New System.Drawing.Size(280, 68)
        Me.CtlTable1.TabIndex = 0
        Me.CtlTable1.tableMode = ELBEVEL.ctlTable.enmTableMode.Component
        '
        'tabProps
        '
        Me.tabProps.AutoScroll = True
        Me.tabProps.Controls.Add(Me.CtlUserProps1)
        Me.tabProps.Location = New System.Drawing.Point(4, 22)
        Me.tabProps.Name = "tabProps"
        Me.tabProps.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProps.Size = New System.Drawing.Size(630, 615)
        Me.tabProps.TabIndex = 2
        Me.tabProps.Text = "User Props"
        Me.tabProps.UseVisualStyleBackColor = True
        '
        'CtlUserProps1
        '
        Me.CtlUserProps1.AutoSize = True
        Me.CtlUserProps1.Location = New System.Drawing.Point(6, 6)
        Me.CtlUserProps1.Name = "CtlUserProps1"
        Me.CtlUserProps1.Size = New System.Drawing.Size(606, 517)
        Me.CtlUserProps1.TabIndex = 0
        '
        'tabLayout
        '
        Me.tabLayout.AutoScroll = True
        Me.tabLayout.Controls.Add(Me.CtlFormLayout1)
        Me.tabLayout.Location = New System.Drawing.Point(4, 22)
        Me.tabLayout.Name = "tabLayout"
        Me.tabLayout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLayout.Size = New System.Drawing.Size(630, 615)
        Me.tabLayout.TabIndex = 3
        Me.tabLayout.Text = "Form Layout"
        Me.tabLayout.UseVisualStyleBackColor = True
        '
        'CtlFormLayout1
        '
        Me.CtlFormLayout1.Location = New System.Drawing.Point(6, 6)
        Me.CtlFormLayout1.Name = "CtlFormLayout1"
        Me.CtlFormLayout1.Size = New System.Drawing.Size(551, 460)
        Me.CtlFormLayout1.TabIndex = 0
        '
        'ctlComplexPart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ctlComplexPart"
        Me.Size = New System.Drawing.Size(638, 641)
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.tabTables.ResumeLayout(False)
        Me.tabProps.ResumeLayout(False)
        Me.tabProps.PerformLayout()
        Me.tabLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabDisplay As System.Windows.Forms.TabPage
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tabProps As System.Windows.Forms.TabPage
    Friend WithEvents tabLayout As System.Windows.Forms.TabPage
    Friend WithEvents tabTables As System.Windows.Forms.TabPage
    Friend WithEvents CtlTable1 As ELBEVEL.ctlTable
    Friend WithEvents CtlPartGeneral1 As ELBEVEL.ctlPartGeneral
    Friend WithEvents CtlUserProps1 As ELBEVEL.ctlUserProps
    Friend WithEvents CtlFormLayout1 As ELBEVEL.ctlFormLayout
End Class
