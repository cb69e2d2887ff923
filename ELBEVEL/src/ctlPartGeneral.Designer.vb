<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlPartGeneral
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
        Me.components = New System.ComponentModel.Container
        Me.GroupBoxGRep = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlPortProperties = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboInletOutlet = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPortName = New System.Windows.Forms.TextBox
        Me.cboPortShape = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.picPortColor = New System.Windows.Forms.PictureBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnRefreshPorts = New System.Windows.Forms.Button
        Me.pnlPortPosition = New System.Windows.Forms.Panel
        Me.lboxPorts = New System.Windows.Forms.ListBox
        Me.rdbResistance = New System.Windows.Forms.RadioButton
        Me.rdbFlowLine = New System.Windows.Forms.RadioButton
        Me.rdbIcon = New System.Windows.Forms.RadioButton
        Me.pnlIcon = New System.Windows.Forms.Panel
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtIconHeight = New System.Windows.Forms.TextBox
        Me.txtIconWidth = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnlLine = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.picMainColor = New System.Windows.Forms.PictureBox
        Me.picBorderColor = New System.Windows.Forms.PictureBox
        Me.txtLineBorderWidth = New System.Windows.Forms.TextBox
        Me.txtLineWidth = New System.Windows.Forms.TextBox
        Me.txtYmax = New System.Windows.Forms.TextBox
        Me.txtXmax = New System.Windows.Forms.TextBox
        Me.txtYmin = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtXmin = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblFileLocation = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtUniqueID = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtPartDescription = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.btnModifyGeneral = New System.Windows.Forms.Button
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblPartType = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblDateModified = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtElectroFloModel = New System.Windows.Forms.TextBox
        Me.GroupBoxGRep.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlPortProperties.SuspendLayout()
        CType(Me.picPortColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIcon.SuspendLayout()
        Me.pnlLine.SuspendLayout()
        CType(Me.picMainColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBorderColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxGRep
        '
        Me.GroupBoxGRep.AutoSize = True
        Me.GroupBoxGRep.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxGRep.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBoxGRep.Controls.Add(Me.GroupBox1)
        Me.GroupBoxGRep.Controls.Add(Me.rdbResistance)
        Me.GroupBoxGRep.Controls.Add(Me.rdbFlowLine)
        Me.GroupBoxGRep.Controls.Add(Me.rdbIcon)
        Me.GroupBoxGRep.Controls.Add(Me.pnlIcon)
        Me.GroupBoxGRep.Controls.Add(Me.pnlLine)
        Me.GroupBoxGRep.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxGRep.Location = New System.Drawing.Point(0, 68)
        Me.GroupBoxGRep.Name = "GroupBoxGRep"
        Me.GroupBoxGRep.Size = New System.Drawing.Size(527, 414)
        Me.GroupBoxGRep.TabIndex = 14
        Me.GroupBoxGRep.TabStop = False
        Me.GroupBoxGRep.Text = "Graphical Representation"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.pnlPortProperties)
        Me.GroupBox1.Controls.Add(Me.btnRefreshPorts)
        Me.GroupBox1.Controls.Add(Me.pnlPortPosition)
        Me.GroupBox1.Controls.Add(Me.lboxPorts)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 149)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(411, 246)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ports Appearance"
        '
        'pnlPortProperties
        '
        Me.pnlPortProperties.Controls.Add(Me.Label16)
        Me.pnlPortProperties.Controls.Add(Me.cboInletOutlet)
        Me.pnlPortProperties.Controls.Add(Me.Label13)
        Me.pnlPortProperties.Controls.Add(Me.txtPortName)
        Me.pnlPortProperties.Controls.Add(Me.cboPortShape)
        Me.pnlPortProperties.Controls.Add(Me.Label14)
        Me.pnlPortProperties.Controls.Add(Me.picPortColor)
        Me.pnlPortProperties.Controls.Add(Me.Label15)
        Me.pnlPortProperties.Enabled = False
        Me.pnlPortProperties.Location = New System.Drawing.Point(10, 127)
        Me.pnlPortProperties.Name = "pnlPortProperties"
        Me.pnlPortProperties.Size = New System.Drawing.Size(239, 114)
        Me.pnlPortProperties.TabIndex = 24
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(28, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Name"
        '
        'cboInletOutlet
        '
        Me.cboInletOutlet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInletOutlet.FormattingEnabled = True
        Me.cboInletOutlet.Items.AddRange(New Object() {"Inlet/Outlet", "Inlet", "Outlet"})
        Me.cboInletOutlet.Location = New System.Drawing.Point(69, 29)
        Me.cboInletOutlet.Name = "cboInletOutlet"
        Me.cboInletOutlet.Size = New System.Drawing.Size(167, 21)
        Me.cboInletOutlet.TabIndex = 19
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(25, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Shape"
        '
        'txtPortName
        '
        Me.txtPortName.Location = New System.Drawing.Point(69, 3)
        Me.txtPortName.Name = "txtPortName"
        Me.txtPortName.Size = New System.Drawing.Size(167, 20)
        Me.txtPortName.TabIndex = 22
        '
        'cboPortShape
        '
        Me.cboPortShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPortShape.FormattingEnabled = True
        Me.cboPortShape.Items.AddRange(New Object() {"Rectangle", "Circular"})
        Me.cboPortShape.Location = New System.Drawing.Point(69, 87)
        Me.cboPortShape.Name = "cboPortShape"
        Me.cboPortShape.Size = New System.Drawing.Size(167, 21)
        Me.cboPortShape.TabIndex = 18
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(32, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 13)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Color"
        '
        'picPortColor
        '
        Me.picPortColor.BackColor = System.Drawing.Color.Blue
        Me.picPortColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picPortColor.Location = New System.Drawing.Point(69, 60)
        Me.picPortColor.Name = "picPortColor"
        Me.picPortColor.Size = New System.Drawing.Size(167, 21)
        Me.picPortColor.TabIndex = 20
        Me.picPortColor.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Inlet/Outlet"
        '
        'btnRefreshPorts
        '
        Me.btnRefreshPorts.Location = New System.Drawing.Point(11, 19)
        Me.btnRefreshPorts.Name = "btnRefreshPorts"
        Me.btnRefreshPorts.Size = New System.Drawing.Size(100, 20)
        Me.btnRefreshPorts.TabIndex = 23
        Me.btnRefreshPorts.Text = "Refresh Ports"
        Me.btnRefreshPorts.UseVisualStyleBackColor = True
        '
        'pnlPortPosition
        '
        Me.pnlPortPosition.Location = New System.Drawing.Point(255, 26)
        Me.pnlPortPosition.Name = "pnlPortPosition"
        Me.pnlPortPosition.Size = New System.Drawing.Size(147, 100)
        Me.pnlPortPosition.TabIndex = 13
        '
        'lboxPorts
        '
        Me.lboxPorts.FormattingEnabled = True
        Me.lboxPorts.Location = New System.Drawing.Point(10, 39)
        Me.lboxPorts.Name = "lboxPorts"
        Me.lboxPorts.Size = New System.Drawing.Size(239, 82)
        Me.lboxPorts.TabIndex = 14
        '
        'rdbResistance
        '
        Me.rdbResistance.AutoSize = True
        Me.rdbResistance.Location = New System.Drawing.Point(147, 19)
        Me.rdbResistance.Name = "rdbResistance"
        Me.rdbResistance.Size = New System.Drawing.Size(101, 17)
        Me.rdbResistance.TabIndex = 12
        Me.rdbResistance.TabStop = True
        Me.rdbResistance.Text = "Resistance Line"
        Me.rdbResistance.UseVisualStyleBackColor = True
        '
        'rdbFlowLine
        '
        Me.rdbFlowLine.AutoSize = True
        Me.rdbFlowLine.Location = New System.Drawing.Point(71, 18)
        Me.rdbFlowLine.Name = "rdbFlowLine"
        Me.rdbFlowLine.Size = New System.Drawing.Size(70, 17)
        Me.rdbFlowLine.TabIndex = 11
        Me.rdbFlowLine.TabStop = True
        Me.rdbFlowLine.Text = "Flow Line"
        Me.rdbFlowLine.UseVisualStyleBackColor = True
        '
        'rdbIcon
        '
        Me.rdbIcon.AutoSize = True
        Me.rdbIcon.Checked = True
        Me.rdbIcon.Location = New System.Drawing.Point(19, 19)
        Me.rdbIcon.Name = "rdbIcon"
        Me.rdbIcon.Size = New System.Drawing.Size(46, 17)
        Me.rdbIcon.TabIndex = 11
        Me.rdbIcon.TabStop = True
        Me.rdbIcon.Text = "Icon"
        Me.rdbIcon.UseVisualStyleBackColor = True
        '
        'pnlIcon
        '
        Me.pnlIcon.Controls.Add(Me.Label32)
        Me.pnlIcon.Controls.Add(Me.Label31)
        Me.pnlIcon.Controls.Add(Me.txtIconHeight)
        Me.pnlIcon.Controls.Add(Me.txtIconWidth)
        Me.pnlIcon.Controls.Add(Me.Label6)
        Me.pnlIcon.Controls.Add(Me.Label5)
        Me.pnlIcon.Location = New System.Drawing.Point(6, 42)
        Me.pnlIcon.Name = "pnlIcon"
        Me.pnlIcon.Size = New System.Drawing.Size(175, 101)
        Me.pnlIcon.TabIndex = 9
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(117, 34)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(33, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "pixels"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(117, 10)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(33, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "pixels"
        '
        'txtIconHeight
        '
        Me.txtIconHeight.Location = New System.Drawing.Point(72, 31)
        Me.txtIconHeight.Name = "txtIconHeight"
        Me.txtIconHeight.Size = New System.Drawing.Size(39, 20)
        Me.txtIconHeight.TabIndex = 1
        Me.txtIconHeight.Text = "40"
        '
        'txtIconWidth
        '
        Me.txtIconWidth.Location = New System.Drawing.Point(72, 7)
        Me.txtIconWidth.Name = "txtIconWidth"
        Me.txtIconWidth.Size = New System.Drawing.Size(39, 20)
        Me.txtIconWidth.TabIndex = 1
        Me.txtIconWidth.Text = "40"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Height"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Width"
        '
        'pnlLine
        '
        Me.pnlLine.Controls.Add(Me.Label12)
        Me.pnlLine.Controls.Add(Me.Label11)
        Me.pnlLine.Controls.Add(Me.Label2)
        Me.pnlLine.Controls.Add(Me.Label1)
        Me.pnlLine.Controls.Add(Me.picMainColor)
        Me.pnlLine.Controls.Add(Me.picBorderColor)
        Me.pnlLine.Controls.Add(Me.txtLineBorderWidth)
        Me.pnlLine.Controls.Add(Me.txtLineWidth)
        Me.pnlLine.Controls.Add(Me.txtYmax)
        Me.pnlLine.Controls.Add(Me.txtXmax)
        Me.pnlLine.Controls.Add(Me.txtYmin)
        Me.pnlLine.Controls.Add(Me.Label10)
        Me.pnlLine.Controls.Add(Me.txtXmin)
        Me.pnlLine.Controls.Add(Me.Label9)
        Me.pnlLine.Controls.Add(Me.Label7)
        Me.pnlLine.Controls.Add(Me.Label8)
        Me.pnlLine.Location = New System.Drawing.Point(200, 42)
        Me.pnlLine.Name = "pnlLine"
        Me.pnlLine.Size = New System.Drawing.Size(315, 100)
        Me.pnlLine.TabIndex = 10
        Me.pnlLine.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(148, 82)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Border Width"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(148, 58)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Border Color"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(148, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Width"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(148, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Main Color"
        '
        'picMainColor
        '
        Me.picMainColor.BackColor = System.Drawing.Color.LightBlue
        Me.picMainColor.Location = New System.Drawing.Point(228, 7)
        Me.picMainColor.Name = "picMainColor"
        Me.picMainColor.Size = New System.Drawing.Size(80, 20)
        Me.picMainColor.TabIndex = 7
        Me.picMainColor.TabStop = False
        '
        'picBorderColor
        '
        Me.picBorderColor.BackColor = System.Drawing.Color.Black
        Me.picBorderColor.Location = New System.Drawing.Point(228, 55)
        Me.picBorderColor.Name = "picBorderColor"
        Me.picBorderColor.Size = New System.Drawing.Size(80, 20)
        Me.picBorderColor.TabIndex = 7
        Me.picBorderColor.TabStop = False
        '
        'txtLineBorderWidth
        '
        Me.txtLineBorderWidth.Location = New System.Drawing.Point(228, 79)
        Me.txtLineBorderWidth.Name = "txtLineBorderWidth"
        Me.txtLineBorderWidth.Size = New System.Drawing.Size(80, 20)
        Me.txtLineBorderWidth.TabIndex = 6
        Me.txtLineBorderWidth.Text = "1"
        '
        'txtLineWidth
        '
        Me.txtLineWidth.Location = New System.Drawing.Point(228, 31)
        Me.txtLineWidth.Name = "txtLineWidth"
        Me.txtLineWidth.Size = New System.Drawing.Size(80, 20)
        Me.txtLineWidth.TabIndex = 6
        Me.txtLineWidth.Text = "4"
        '
        'txtYmax
        '
        Me.txtYmax.Location = New System.Drawing.Point(72, 79)
        Me.txtYmax.Name = "txtYmax"
        Me.txtYmax.Size = New System.Drawing.Size(55, 20)
        Me.txtYmax.TabIndex = 4
        Me.txtYmax.Text = "0"
        '
        'txtXmax
        '
        Me.txtXmax.Location = New System.Drawing.Point(72, 55)
        Me.txtXmax.Name = "txtXmax"
        Me.txtXmax.Size = New System.Drawing.Size(55, 20)
        Me.txtXmax.TabIndex = 5
        Me.txtXmax.Text = "50"
        '
        'txtYmin
        '
        Me.txtYmin.Location = New System.Drawing.Point(72, 31)
        Me.txtYmin.Name = "txtYmin"
        Me.txtYmin.Size = New System.Drawing.Size(55, 20)
        Me.txtYmin.TabIndex = 4
        Me.txtYmin.Text = "0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(33, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Ymax"
        Me.ToolTip1.SetToolTip(Me.Label10, "Y maximum location in pixels relative to where the flow line is dropped")
        '
        'txtXmin
        '
        Me.txtXmin.Location = New System.Drawing.Point(72, 7)
        Me.txtXmin.Name = "txtXmin"
        Me.txtXmin.Size = New System.Drawing.Size(55, 20)
        Me.txtXmin.TabIndex = 5
        Me.txtXmin.Text = "-50"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(33, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Xmax"
        Me.ToolTip1.SetToolTip(Me.Label9, "X maximum location in pixels relative to where the flow line is dropped")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(36, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Ymin"
        Me.ToolTip1.SetToolTip(Me.Label7, "Y minimum location in pixels relative to where the flow line is dropped")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(36, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Xmin"
        Me.ToolTip1.SetToolTip(Me.Label8, "X minimum location in pixels relative to where the flow line is dropped")
        '
        'lblFileLocation
        '
        Me.lblFileLocation.AutoSize = True
        Me.lblFileLocation.Location = New System.Drawing.Point(120, 47)
        Me.lblFileLocation.Name = "lblFileLocation"
        Me.lblFileLocation.Size = New System.Drawing.Size(73, 13)
        Me.lblFileLocation.TabIndex = 35
        Me.lblFileLocation.Text = "[File Location]"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(49, 47)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(67, 13)
        Me.Label35.TabIndex = 34
        Me.Label35.Text = "File Location"
        '
        'txtUniqueID
        '
        Me.txtUniqueID.Location = New System.Drawing.Point(88, 87)
        Me.txtUniqueID.Name = "txtUniqueID"
        Me.txtUniqueID.Size = New System.Drawing.Size(280, 20)
        Me.txtUniqueID.TabIndex = 33
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 90)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(84, 13)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Unique Identifier"
        '
        'txtPartDescription
        '
        Me.txtPartDescription.Location = New System.Drawing.Point(88, 13)
        Me.txtPartDescription.Multiline = True
        Me.txtPartDescription.Name = "txtPartDescription"
        Me.txtPartDescription.Size = New System.Drawing.Size(394, 68)
        Me.txtPartDescription.TabIndex = 31
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(3, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(60, 13)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "Description"
        '
        'btnModifyGeneral
        '
        Me.btnModifyGeneral.Location = New System.Drawing.Point(232, 152)
        Me.btnModifyGeneral.Name = "btnModifyGeneral"
        Me.btnModifyGeneral.Size = New System.Drawing.Size(80, 23)
        Me.btnModifyGeneral.TabIndex = 29
        Me.btnModifyGeneral.Text = "Modify"
        Me.btnModifyGeneral.UseVisualStyleBackColor = True
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(113, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(161, 20)
        Me.txtName.TabIndex = 41
        '
        'lblPartType
        '
        Me.lblPartType.AutoSize = True
        Me.lblPartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartType.Location = New System.Drawing.Point(113, 29)
        Me.lblPartType.Name = "lblPartType"
        Me.lblPartType.Size = New System.Drawing.Size(71, 13)
        Me.lblPartType.TabIndex = 40
        Me.lblPartType.Text = "lblPartType"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(49, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Part Type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(49, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Name"
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(3, 7)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(40, 40)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 36
        Me.picIcon.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picIcon)
        Me.Panel1.Controls.Add(Me.txtName)
        Me.Panel1.Controls.Add(Me.lblFileLocation)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblPartType)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(527, 68)
        Me.Panel1.TabIndex = 42
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtElectroFloModel)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.lblDateModified)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Controls.Add(Me.btnModifyGeneral)
        Me.Panel2.Controls.Add(Me.txtPartDescription)
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.txtUniqueID)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 482)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(527, 184)
        Me.Panel2.TabIndex = 43
        '
        'lblDateModified
        '
        Me.lblDateModified.AutoSize = True
        Me.lblDateModified.Location = New System.Drawing.Point(373, 90)
        Me.lblDateModified.Name = "lblDateModified"
        Me.lblDateModified.Size = New System.Drawing.Size(10, 13)
        Me.lblDateModified.TabIndex = 34
        Me.lblDateModified.Text = "."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 113)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(86, 13)
        Me.Label17.TabIndex = 35
        Me.Label17.Text = "ElectroFlo Model"
        '
        'txtElectroFloModel
        '
        Me.txtElectroFloModel.Location = New System.Drawing.Point(88, 110)
        Me.txtElectroFloModel.Name = "txtElectroFloModel"
        Me.txtElectroFloModel.Size = New System.Drawing.Size(280, 20)
        Me.txtElectroFloModel.TabIndex = 36
        '
        'ctlPartGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBoxGRep)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlPartGeneral"
        Me.Size = New System.Drawing.Size(527, 667)
        Me.GroupBoxGRep.ResumeLayout(False)
        Me.GroupBoxGRep.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlPortProperties.ResumeLayout(False)
        Me.pnlPortProperties.PerformLayout()
        CType(Me.picPortColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIcon.ResumeLayout(False)
        Me.pnlIcon.PerformLayout()
        Me.pnlLine.ResumeLayout(False)
        Me.pnlLine.PerformLayout()
        CType(Me.picMainColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBorderColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxGRep As System.Windows.Forms.GroupBox
    Friend WithEvents rdbResistance As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFlowLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdbIcon As System.Windows.Forms.RadioButton
    Friend WithEvents pnlIcon As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtIconHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtIconWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlLine As System.Windows.Forms.Panel
    Friend WithEvents txtYmax As System.Windows.Forms.TextBox
    Friend WithEvents txtXmax As System.Windows.Forms.TextBox
    Friend WithEvents txtYmin As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtXmin As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblFileLocation As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtUniqueID As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtPartDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents btnModifyGeneral As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblPartType As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents txtLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents picMainColor As System.Windows.Forms.PictureBox
    Friend WithEvents picBorderColor As System.Windows.Forms.PictureBox
    Friend WithEvents txtLineBorderWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents pnlPortPosition As System.Windows.Forms.Panel
    Friend WithEvents lboxPorts As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents picPortColor As System.Windows.Forms.PictureBox
    Friend WithEvents cboPortShape As System.Windows.Forms.ComboBox
    Friend WithEvents cboInletOutlet As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPortName As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnRefreshPorts As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPortProperties As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblDateModified As System.Windows.Forms.Label
    Friend WithEvents txtElectroFloModel As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label

End Class
