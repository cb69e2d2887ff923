<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCapacitance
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cboGUnit = New System.Windows.Forms.ComboBox()
        Me.grpConduction = New System.Windows.Forms.GroupBox()
        Me.grpRadiation = New System.Windows.Forms.GroupBox()
        Me.chkConduction = New System.Windows.Forms.CheckBox()
        Me.chkRadiation = New System.Windows.Forms.CheckBox()
        Me.grpConvection = New System.Windows.Forms.GroupBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboHunit = New System.Windows.Forms.ComboBox()
        Me.chkConvection = New System.Windows.Forms.CheckBox()
        Me.cboAreaUnit = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboS1AreaUnit = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboS2AreaUnit = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.grpConduction.SuspendLayout()
        Me.grpRadiation.SuspendLayout()
        Me.grpConvection.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "G"
        Me.ToolTip1.SetToolTip(Me.Label1, "Constant Theraml Conductance of Material")
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(76, 19)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "0"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(141, 453)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cboGUnit
        '
        Me.cboGUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGUnit.FormattingEnabled = True
        Me.cboGUnit.Items.AddRange(New Object() {"W/K", "kW/K"})
        Me.cboGUnit.Location = New System.Drawing.Point(187, 19)
        Me.cboGUnit.Name = "cboGUnit"
        Me.cboGUnit.Size = New System.Drawing.Size(121, 21)
        Me.cboGUnit.TabIndex = 3
        '
        'grpConduction
        '
        Me.grpConduction.Controls.Add(Me.TextBox1)
        Me.grpConduction.Controls.Add(Me.Label1)
        Me.grpConduction.Controls.Add(Me.cboGUnit)
        Me.grpConduction.Location = New System.Drawing.Point(12, 30)
        Me.grpConduction.Name = "grpConduction"
        Me.grpConduction.Size = New System.Drawing.Size(314, 53)
        Me.grpConduction.TabIndex = 4
        Me.grpConduction.TabStop = False
        Me.grpConduction.Text = "Conduction"
        '
        'grpRadiation
        '
        Me.grpRadiation.Controls.Add(Me.GroupBox2)
        Me.grpRadiation.Controls.Add(Me.GroupBox1)
        Me.grpRadiation.Enabled = False
        Me.grpRadiation.Location = New System.Drawing.Point(12, 112)
        Me.grpRadiation.Name = "grpRadiation"
        Me.grpRadiation.Size = New System.Drawing.Size(314, 229)
        Me.grpRadiation.TabIndex = 4
        Me.grpRadiation.TabStop = False
        Me.grpRadiation.Text = "Radiation"
        '
        'chkConduction
        '
        Me.chkConduction.AutoSize = True
        Me.chkConduction.Checked = True
        Me.chkConduction.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConduction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConduction.Location = New System.Drawing.Point(12, 12)
        Me.chkConduction.Name = "chkConduction"
        Me.chkConduction.Size = New System.Drawing.Size(90, 17)
        Me.chkConduction.TabIndex = 5
        Me.chkConduction.Text = "Conduction"
        Me.chkConduction.UseVisualStyleBackColor = True
        '
        'chkRadiation
        '
        Me.chkRadiation.AutoSize = True
        Me.chkRadiation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRadiation.Location = New System.Drawing.Point(12, 89)
        Me.chkRadiation.Name = "chkRadiation"
        Me.chkRadiation.Size = New System.Drawing.Size(80, 17)
        Me.chkRadiation.TabIndex = 5
        Me.chkRadiation.Text = "Radiation"
        Me.chkRadiation.UseVisualStyleBackColor = True
        '
        'grpConvection
        '
        Me.grpConvection.Controls.Add(Me.TextBox4)
        Me.grpConvection.Controls.Add(Me.Label4)
        Me.grpConvection.Controls.Add(Me.TextBox3)
        Me.grpConvection.Controls.Add(Me.cboAreaUnit)
        Me.grpConvection.Controls.Add(Me.Label3)
        Me.grpConvection.Controls.Add(Me.cboHunit)
        Me.grpConvection.Enabled = False
        Me.grpConvection.Location = New System.Drawing.Point(12, 370)
        Me.grpConvection.Name = "grpConvection"
        Me.grpConvection.Size = New System.Drawing.Size(314, 77)
        Me.grpConvection.TabIndex = 4
        Me.grpConvection.TabStop = False
        Me.grpConvection.Text = "Convection"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(76, 19)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "h"
        Me.ToolTip1.SetToolTip(Me.Label3, "Heat Transfer Coefficient")
        '
        'cboHunit
        '
        Me.cboHunit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHunit.FormattingEnabled = True
        Me.cboHunit.Items.AddRange(New Object() {"W/((m^2)*K)"})
        Me.cboHunit.Location = New System.Drawing.Point(187, 19)
        Me.cboHunit.Name = "cboHunit"
        Me.cboHunit.Size = New System.Drawing.Size(121, 21)
        Me.cboHunit.TabIndex = 3
        '
        'chkConvection
        '
        Me.chkConvection.AutoSize = True
        Me.chkConvection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConvection.Location = New System.Drawing.Point(12, 347)
        Me.chkConvection.Name = "chkConvection"
        Me.chkConvection.Size = New System.Drawing.Size(90, 17)
        Me.chkConvection.TabIndex = 5
        Me.chkConvection.Text = "Convection"
        Me.chkConvection.UseVisualStyleBackColor = True
        '
        'cboAreaUnit
        '
        Me.cboAreaUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAreaUnit.FormattingEnabled = True
        Me.cboAreaUnit.Items.AddRange(New Object() {"m^2", "cm^2", "mm^2", "inch^2", "ft^2"})
        Me.cboAreaUnit.Location = New System.Drawing.Point(187, 45)
        Me.cboAreaUnit.Name = "cboAreaUnit"
        Me.cboAreaUnit.Size = New System.Drawing.Size(121, 21)
        Me.cboAreaUnit.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Area"
        Me.ToolTip1.SetToolTip(Me.Label4, "Area")
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(76, 45)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 20)
        Me.TextBox4.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboS1AreaUnit)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(302, 97)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Surface 1"
        '
        'cboS1AreaUnit
        '
        Me.cboS1AreaUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboS1AreaUnit.FormattingEnabled = True
        Me.cboS1AreaUnit.Items.AddRange(New Object() {"m^2", "cm^2", "mm^2", "inch^2", "ft^2"})
        Me.cboS1AreaUnit.Location = New System.Drawing.Point(181, 19)
        Me.cboS1AreaUnit.Name = "cboS1AreaUnit"
        Me.cboS1AreaUnit.Size = New System.Drawing.Size(121, 21)
        Me.cboS1AreaUnit.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Area"
        Me.ToolTip1.SetToolTip(Me.Label5, "Area of the surface")
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(70, 19)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Emissivity"
        Me.ToolTip1.SetToolTip(Me.Label6, "Emissivity")
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(70, 45)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(100, 20)
        Me.TextBox6.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Viewfactor"
        Me.ToolTip1.SetToolTip(Me.Label7, "Viewfactor")
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(70, 71)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(100, 20)
        Me.TextBox7.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBox8)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TextBox9)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.cboS2AreaUnit)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 122)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 97)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Surface 2"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(70, 71)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Viewfactor"
        Me.ToolTip1.SetToolTip(Me.Label2, "Viewfactor")
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(70, 45)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(100, 20)
        Me.TextBox8.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Emissivity"
        Me.ToolTip1.SetToolTip(Me.Label8, "Emissivity")
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(70, 19)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(100, 20)
        Me.TextBox9.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Area"
        Me.ToolTip1.SetToolTip(Me.Label9, "Area of the surface")
        '
        'cboS2AreaUnit
        '
        Me.cboS2AreaUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboS2AreaUnit.FormattingEnabled = True
        Me.cboS2AreaUnit.Items.AddRange(New Object() {"m^2", "cm^2", "mm^2", "inch^2", "ft^2"})
        Me.cboS2AreaUnit.Location = New System.Drawing.Point(181, 19)
        Me.cboS2AreaUnit.Name = "cboS2AreaUnit"
        Me.cboS2AreaUnit.Size = New System.Drawing.Size(121, 21)
        Me.cboS2AreaUnit.TabIndex = 3
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(109, 13)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(48, 13)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Details..."
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(109, 90)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(48, 13)
        Me.LinkLabel2.TabIndex = 6
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Details..."
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(109, 348)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(48, 13)
        Me.LinkLabel3.TabIndex = 6
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Details..."
        '
        'frmCapacitance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 487)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.chkConvection)
        Me.Controls.Add(Me.chkRadiation)
        Me.Controls.Add(Me.grpConvection)
        Me.Controls.Add(Me.chkConduction)
        Me.Controls.Add(Me.grpRadiation)
        Me.Controls.Add(Me.grpConduction)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmCapacitance"
        Me.Text = "Capacitance"
        Me.grpConduction.ResumeLayout(False)
        Me.grpConduction.PerformLayout()
        Me.grpRadiation.ResumeLayout(False)
        Me.grpConvection.ResumeLayout(False)
        Me.grpConvection.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cboGUnit As System.Windows.Forms.ComboBox
    Friend WithEvents grpConduction As System.Windows.Forms.GroupBox
    Friend WithEvents grpRadiation As System.Windows.Forms.GroupBox
    Friend WithEvents chkConduction As System.Windows.Forms.CheckBox
    Friend WithEvents chkRadiation As System.Windows.Forms.CheckBox
    Friend WithEvents grpConvection As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboHunit As System.Windows.Forms.ComboBox
    Friend WithEvents chkConvection As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboAreaUnit As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboS1AreaUnit As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboS2AreaUnit As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
End Class
