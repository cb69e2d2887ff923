<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlUserProps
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
        Me.lnkSetImage = New System.Windows.Forms.LinkLabel
        Me.lnkClearImage = New System.Windows.Forms.LinkLabel
        Me.picForm = New System.Windows.Forms.PictureBox
        Me.btnModifyFormTitle = New System.Windows.Forms.Button
        Me.GroupBoxFormControlProps = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbText = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ExampleComboBox = New System.Windows.Forms.ComboBox
        Me.rdbListBox = New System.Windows.Forms.RadioButton
        Me.rdbCheckbox = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnSelectHelpFile = New System.Windows.Forms.Button
        Me.btnName2Label = New System.Windows.Forms.Button
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.txtFormItemLabel = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtControlDescription = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtFormControlName = New System.Windows.Forms.TextBox
        Me.GroupBoxCheckBox = New System.Windows.Forms.GroupBox
        Me.btnCalcCheckboxChecked = New System.Windows.Forms.Button
        Me.btnCalcCheckboxUnchecked = New System.Windows.Forms.Button
        Me.txtCheckedValue = New System.Windows.Forms.TextBox
        Me.txtUncheckedValue = New System.Windows.Forms.TextBox
        Me.chkDefaultValue = New System.Windows.Forms.CheckBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.GroupBoxTextBoxProps = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtTextboxUncheckedValue = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkTextboxIsOptional = New System.Windows.Forms.CheckBox
        Me.btnCalcTextbox = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtFormTxtValue = New System.Windows.Forms.TextBox
        Me.cboUnitType = New System.Windows.Forms.ComboBox
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.btnModifyFormControlName = New System.Windows.Forms.Button
        Me.GroupBoxLboxItems = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtListboxUncheckedValue = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkListBoxIsOptional = New System.Windows.Forms.CheckBox
        Me.btnCalcListbox = New System.Windows.Forms.Button
        Me.txtFormItemValue = New System.Windows.Forms.TextBox
        Me.txtFormItemText = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lboxFormControlItems = New System.Windows.Forms.ListBox
        Me.btnRemoveLboxItem = New System.Windows.Forms.Button
        Me.btnAddLboxItem = New System.Windows.Forms.Button
        Me.lboxPartControls = New System.Windows.Forms.ListBox
        Me.txtFormTitle = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCtlRemove = New System.Windows.Forms.Button
        Me.btnCtlAdd = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me.picForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFormControlProps.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxCheckBox.SuspendLayout()
        Me.GroupBoxTextBoxProps.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxLboxItems.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lnkSetImage
        '
        Me.lnkSetImage.AutoSize = True
        Me.lnkSetImage.Location = New System.Drawing.Point(264, 62)
        Me.lnkSetImage.Name = "lnkSetImage"
        Me.lnkSetImage.Size = New System.Drawing.Size(64, 13)
        Me.lnkSetImage.TabIndex = 34
        Me.lnkSetImage.TabStop = True
        Me.lnkSetImage.Text = "Set Image..."
        '
        'lnkClearImage
        '
        Me.lnkClearImage.AutoSize = True
        Me.lnkClearImage.Location = New System.Drawing.Point(338, 62)
        Me.lnkClearImage.Name = "lnkClearImage"
        Me.lnkClearImage.Size = New System.Drawing.Size(72, 13)
        Me.lnkClearImage.TabIndex = 33
        Me.lnkClearImage.TabStop = True
        Me.lnkClearImage.Text = "Clear Image..."
        '
        'picForm
        '
        Me.picForm.Location = New System.Drawing.Point(267, 8)
        Me.picForm.Name = "picForm"
        Me.picForm.Size = New System.Drawing.Size(123, 67)
        Me.picForm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picForm.TabIndex = 32
        Me.picForm.TabStop = False
        '
        'btnModifyFormTitle
        '
        Me.btnModifyFormTitle.Location = New System.Drawing.Point(186, 22)
        Me.btnModifyFormTitle.Name = "btnModifyFormTitle"
        Me.btnModifyFormTitle.Size = New System.Drawing.Size(75, 23)
        Me.btnModifyFormTitle.TabIndex = 31
        Me.btnModifyFormTitle.Text = "Modify"
        Me.btnModifyFormTitle.UseVisualStyleBackColor = True
        '
        'GroupBoxFormControlProps
        '
        Me.GroupBoxFormControlProps.AutoSize = True
        Me.GroupBoxFormControlProps.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxFormControlProps.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBoxFormControlProps.Controls.Add(Me.GroupBox1)
        Me.GroupBoxFormControlProps.Controls.Add(Me.GroupBox2)
        Me.GroupBoxFormControlProps.Controls.Add(Me.GroupBoxCheckBox)
        Me.GroupBoxFormControlProps.Controls.Add(Me.GroupBoxTextBoxProps)
        Me.GroupBoxFormControlProps.Controls.Add(Me.btnModifyFormControlName)
        Me.GroupBoxFormControlProps.Controls.Add(Me.GroupBoxLboxItems)
        Me.GroupBoxFormControlProps.Enabled = False
        Me.GroupBoxFormControlProps.Location = New System.Drawing.Point(284, 81)
        Me.GroupBoxFormControlProps.Name = "GroupBoxFormControlProps"
        Me.GroupBoxFormControlProps.Size = New System.Drawing.Size(823, 497)
        Me.GroupBoxFormControlProps.TabIndex = 30
        Me.GroupBoxFormControlProps.TabStop = False
        Me.GroupBoxFormControlProps.Text = "Control Properties"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbText)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.rdbListBox)
        Me.GroupBox1.Controls.Add(Me.rdbCheckbox)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 145)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 88)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Control Representation Type"
        '
        'rdbText
        '
        Me.rdbText.AutoSize = True
        Me.rdbText.Location = New System.Drawing.Point(17, 19)
        Me.rdbText.Name = "rdbText"
        Me.rdbText.Size = New System.Drawing.Size(67, 17)
        Me.rdbText.TabIndex = 14
        Me.rdbText.TabStop = True
        Me.rdbText.Text = "Text Box"
        Me.rdbText.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.ExampleComboBox)
        Me.Panel1.Location = New System.Drawing.Point(100, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(106, 73)
        Me.Panel1.TabIndex = 27
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 24
        Me.TextBox1.Text = "Text Box"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(3, 50)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(75, 17)
        Me.CheckBox1.TabIndex = 26
        Me.CheckBox1.Text = "CheckBox"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ExampleComboBox
        '
        Me.ExampleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExampleComboBox.FormattingEnabled = True
        Me.ExampleComboBox.Items.AddRange(New Object() {"Listbox"})
        Me.ExampleComboBox.Location = New System.Drawing.Point(3, 25)
        Me.ExampleComboBox.Name = "ExampleComboBox"
        Me.ExampleComboBox.Size = New System.Drawing.Size(100, 21)
        Me.ExampleComboBox.TabIndex = 25
        '
        'rdbListBox
        '
        Me.rdbListBox.AutoSize = True
        Me.rdbListBox.Location = New System.Drawing.Point(17, 42)
        Me.rdbListBox.Name = "rdbListBox"
        Me.rdbListBox.Size = New System.Drawing.Size(62, 17)
        Me.rdbListBox.TabIndex = 14
        Me.rdbListBox.TabStop = True
        Me.rdbListBox.Text = "List Box"
        Me.rdbListBox.UseVisualStyleBackColor = True
        '
        'rdbCheckbox
        '
        Me.rdbCheckbox.AutoSize = True
        Me.rdbCheckbox.Location = New System.Drawing.Point(17, 65)
        Me.rdbCheckbox.Name = "rdbCheckbox"
        Me.rdbCheckbox.Size = New System.Drawing.Size(77, 17)
        Me.rdbCheckbox.TabIndex = 23
        Me.rdbCheckbox.TabStop = True
        Me.rdbCheckbox.Text = "Check Box"
        Me.rdbCheckbox.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSelectHelpFile)
        Me.GroupBox2.Controls.Add(Me.btnName2Label)
        Me.GroupBox2.Controls.Add(Me.txtFileName)
        Me.GroupBox2.Controls.Add(Me.txtFormItemLabel)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtControlDescription)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtFormControlName)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 120)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Control Name/Label"
        '
        'btnSelectHelpFile
        '
        Me.btnSelectHelpFile.Location = New System.Drawing.Point(201, 90)
        Me.btnSelectHelpFile.Name = "btnSelectHelpFile"
        Me.btnSelectHelpFile.Size = New System.Drawing.Size(25, 23)
        Me.btnSelectHelpFile.TabIndex = 19
        Me.btnSelectHelpFile.Text = "..."
        Me.btnSelectHelpFile.UseVisualStyleBackColor = True
        '
        'btnName2Label
        '
        Me.btnName2Label.Location = New System.Drawing.Point(201, 18)
        Me.btnName2Label.Name = "btnName2Label"
        Me.btnName2Label.Size = New System.Drawing.Size(25, 23)
        Me.btnName2Label.TabIndex = 18
        Me.btnName2Label.Text = "\/"
        Me.ToolTip1.SetToolTip(Me.btnName2Label, "Copy the Name text to be used for the label of the control on the form")
        Me.btnName2Label.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(79, 92)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(115, 20)
        Me.txtFileName.TabIndex = 3
        '
        'txtFormItemLabel
        '
        Me.txtFormItemLabel.Location = New System.Drawing.Point(79, 41)
        Me.txtFormItemLabel.Name = "txtFormItemLabel"
        Me.txtFormItemLabel.Size = New System.Drawing.Size(115, 20)
        Me.txtFormItemLabel.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(13, 69)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 13)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "Description"
        Me.ToolTip1.SetToolTip(Me.Label23, "Explanation of what the property means in terms the user will understand")
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 95)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 13)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Help File"
        Me.ToolTip1.SetToolTip(Me.Label22, "File Location of an external document that will help the user understand the prop" & _
                "erty")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Name"
        Me.ToolTip1.SetToolTip(Me.Label2, "Unique name that will be used by the solver properties or sub parts to refer to t" & _
                "his property")
        '
        'txtControlDescription
        '
        Me.txtControlDescription.Location = New System.Drawing.Point(79, 66)
        Me.txtControlDescription.Name = "txtControlDescription"
        Me.txtControlDescription.Size = New System.Drawing.Size(115, 20)
        Me.txtControlDescription.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(16, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 13)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Label Text"
        Me.ToolTip1.SetToolTip(Me.Label17, "On the form this will be displayed as the label for this property")
        '
        'txtFormControlName
        '
        Me.txtFormControlName.Location = New System.Drawing.Point(79, 15)
        Me.txtFormControlName.Name = "txtFormControlName"
        Me.txtFormControlName.Size = New System.Drawing.Size(115, 20)
        Me.txtFormControlName.TabIndex = 0
        '
        'GroupBoxCheckBox
        '
        Me.GroupBoxCheckBox.Controls.Add(Me.btnCalcCheckboxChecked)
        Me.GroupBoxCheckBox.Controls.Add(Me.btnCalcCheckboxUnchecked)
        Me.GroupBoxCheckBox.Controls.Add(Me.txtCheckedValue)
        Me.GroupBoxCheckBox.Controls.Add(Me.txtUncheckedValue)
        Me.GroupBoxCheckBox.Controls.Add(Me.chkDefaultValue)
        Me.GroupBoxCheckBox.Controls.Add(Me.Label28)
        Me.GroupBoxCheckBox.Controls.Add(Me.Label29)
        Me.GroupBoxCheckBox.Controls.Add(Me.Label30)
        Me.GroupBoxCheckBox.Location = New System.Drawing.Point(548, 239)
        Me.GroupBoxCheckBox.Name = "GroupBoxCheckBox"
        Me.GroupBoxCheckBox.Size = New System.Drawing.Size(269, 224)
        Me.GroupBoxCheckBox.TabIndex = 20
        Me.GroupBoxCheckBox.TabStop = False
        Me.GroupBoxCheckBox.Text = "Checkbox Properties"
        Me.GroupBoxCheckBox.Visible = False
        '
        'btnCalcCheckboxChecked
        '
        Me.btnCalcCheckboxChecked.Image = Global.ELBEVEL.My.Resources.Resources.calc
        Me.btnCalcCheckboxChecked.Location = New System.Drawing.Point(227, 54)
        Me.btnCalcCheckboxChecked.Name = "btnCalcCheckboxChecked"
        Me.btnCalcCheckboxChecked.Size = New System.Drawing.Size(23, 26)
        Me.btnCalcCheckboxChecked.TabIndex = 16
        Me.btnCalcCheckboxChecked.Text = "..."
        Me.btnCalcCheckboxChecked.UseVisualStyleBackColor = True
        '
        'btnCalcCheckboxUnchecked
        '
        Me.btnCalcCheckboxUnchecked.Image = Global.ELBEVEL.My.Resources.Resources.calc
        Me.btnCalcCheckboxUnchecked.Location = New System.Drawing.Point(227, 28)
        Me.btnCalcCheckboxUnchecked.Name = "btnCalcCheckboxUnchecked"
        Me.btnCalcCheckboxUnchecked.Size = New System.Drawing.Size(23, 26)
        Me.btnCalcCheckboxUnchecked.TabIndex = 16
        Me.btnCalcCheckboxUnchecked.Text = "..."
        Me.btnCalcCheckboxUnchecked.UseVisualStyleBackColor = True
        '
        'txtCheckedValue
        '
        Me.txtCheckedValue.Location = New System.Drawing.Point(121, 57)
        Me.txtCheckedValue.Name = "txtCheckedValue"
        Me.txtCheckedValue.Size = New System.Drawing.Size(100, 20)
        Me.txtCheckedValue.TabIndex = 13
        Me.txtCheckedValue.Text = "1"
        '
        'txtUncheckedValue
        '
        Me.txtUncheckedValue.Location = New System.Drawing.Point(121, 33)
        Me.txtUncheckedValue.Name = "txtUncheckedValue"
        Me.txtUncheckedValue.Size = New System.Drawing.Size(100, 20)
        Me.txtUncheckedValue.TabIndex = 13
        Me.txtUncheckedValue.Text = "0"
        '
        'chkDefaultValue
        '
        Me.chkDefaultValue.AutoSize = True
        Me.chkDefaultValue.Location = New System.Drawing.Point(121, 90)
        Me.chkDefaultValue.Name = "chkDefaultValue"
        Me.chkDefaultValue.Size = New System.Drawing.Size(15, 14)
        Me.chkDefaultValue.TabIndex = 12
        Me.chkDefaultValue.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(25, 60)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 13)
        Me.Label28.TabIndex = 9
        Me.Label28.Text = "Checked Value"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 36)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(93, 13)
        Me.Label29.TabIndex = 10
        Me.Label29.Text = "Unchecked Value"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(2, 90)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 13)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Default Check State"
        '
        'GroupBoxTextBoxProps
        '
        Me.GroupBoxTextBoxProps.Controls.Add(Me.GroupBox4)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.btnCalcTextbox)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.Label25)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.Label26)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.Label27)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.txtFormTxtValue)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.cboUnitType)
        Me.GroupBoxTextBoxProps.Controls.Add(Me.cboUnit)
        Me.GroupBoxTextBoxProps.Location = New System.Drawing.Point(273, 239)
        Me.GroupBoxTextBoxProps.Name = "GroupBoxTextBoxProps"
        Me.GroupBoxTextBoxProps.Size = New System.Drawing.Size(269, 224)
        Me.GroupBoxTextBoxProps.TabIndex = 20
        Me.GroupBoxTextBoxProps.TabStop = False
        Me.GroupBoxTextBoxProps.Text = "Textbox Properties"
        Me.GroupBoxTextBoxProps.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtTextboxUncheckedValue)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.chkTextboxIsOptional)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 120)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(248, 73)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "is Optional (with checkbox)"
        '
        'txtTextboxUncheckedValue
        '
        Me.txtTextboxUncheckedValue.Location = New System.Drawing.Point(125, 45)
        Me.txtTextboxUncheckedValue.Name = "txtTextboxUncheckedValue"
        Me.txtTextboxUncheckedValue.Size = New System.Drawing.Size(100, 20)
        Me.txtTextboxUncheckedValue.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Unchecked Value"
        '
        'chkTextboxIsOptional
        '
        Me.chkTextboxIsOptional.AutoSize = True
        Me.chkTextboxIsOptional.Location = New System.Drawing.Point(29, 21)
        Me.chkTextboxIsOptional.Name = "chkTextboxIsOptional"
        Me.chkTextboxIsOptional.Size = New System.Drawing.Size(130, 17)
        Me.chkTextboxIsOptional.TabIndex = 0
        Me.chkTextboxIsOptional.Text = "The control is optional"
        Me.chkTextboxIsOptional.UseVisualStyleBackColor = True
        '
        'btnCalcTextbox
        '
        Me.btnCalcTextbox.Image = Global.ELBEVEL.My.Resources.Resources.calc
        Me.btnCalcTextbox.Location = New System.Drawing.Point(226, 83)
        Me.btnCalcTextbox.Name = "btnCalcTextbox"
        Me.btnCalcTextbox.Size = New System.Drawing.Size(23, 26)
        Me.btnCalcTextbox.TabIndex = 16
        Me.btnCalcTextbox.Text = "..."
        Me.btnCalcTextbox.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(20, 63)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(63, 13)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "Default Unit"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(31, 36)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(53, 13)
        Me.Label26.TabIndex = 10
        Me.Label26.Text = "Unit Type"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 90)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(71, 13)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Default Value"
        '
        'txtFormTxtValue
        '
        Me.txtFormTxtValue.Location = New System.Drawing.Point(89, 87)
        Me.txtFormTxtValue.Name = "txtFormTxtValue"
        Me.txtFormTxtValue.Size = New System.Drawing.Size(132, 20)
        Me.txtFormTxtValue.TabIndex = 2
        '
        'cboUnitType
        '
        Me.cboUnitType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnitType.FormattingEnabled = True
        Me.cboUnitType.Items.AddRange(New Object() {"[Unitless]", "Acceleration", "Angle", "Angular_Velocity", "Area", "Area_Elec_Resist", "Area_Therm_Resist", "Conductivity", "Convection", "Current", "Density", "Electrical_Resistance ", "Electrical_Resistivity", "Energy", "Energy_Per_Mass", "Force", "Frequency", "Heat_Capacity", "Heat_Capacity_Rate", "Heat_Flux", "Length", "Mass", "Mass_Flow_Rate", "Power", "Pressure", "Resistance", "Specific_Heat", "Specific_Volume", "Temperature", "Thermal_Expansion_Coef", "Time", "Velocity", "Viscosity", "Voltage", "Volume", "Volumetric_Flow_Rate"})
        Me.cboUnitType.Location = New System.Drawing.Point(89, 33)
        Me.cboUnitType.Name = "cboUnitType"
        Me.cboUnitType.Size = New System.Drawing.Size(160, 21)
        Me.cboUnitType.Sorted = True
        Me.cboUnitType.TabIndex = 0
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(89, 60)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(160, 21)
        Me.cboUnit.Sorted = True
        Me.cboUnit.TabIndex = 1
        '
        'btnModifyFormControlName
        '
        Me.btnModifyFormControlName.Location = New System.Drawing.Point(88, 469)
        Me.btnModifyFormControlName.Name = "btnModifyFormControlName"
        Me.btnModifyFormControlName.Size = New System.Drawing.Size(75, 23)
        Me.btnModifyFormControlName.TabIndex = 4
        Me.btnModifyFormControlName.Text = "Modify"
        Me.btnModifyFormControlName.UseVisualStyleBackColor = True
        '
        'GroupBoxLboxItems
        '
        Me.GroupBoxLboxItems.Controls.Add(Me.GroupBox3)
        Me.GroupBoxLboxItems.Controls.Add(Me.btnCalcListbox)
        Me.GroupBoxLboxItems.Controls.Add(Me.txtFormItemValue)
        Me.GroupBoxLboxItems.Controls.Add(Me.txtFormItemText)
        Me.GroupBoxLboxItems.Controls.Add(Me.Label19)
        Me.GroupBoxLboxItems.Controls.Add(Me.Label18)
        Me.GroupBoxLboxItems.Controls.Add(Me.lboxFormControlItems)
        Me.GroupBoxLboxItems.Controls.Add(Me.btnRemoveLboxItem)
        Me.GroupBoxLboxItems.Controls.Add(Me.btnAddLboxItem)
        Me.GroupBoxLboxItems.Location = New System.Drawing.Point(6, 239)
        Me.GroupBoxLboxItems.Name = "GroupBoxLboxItems"
        Me.GroupBoxLboxItems.Size = New System.Drawing.Size(261, 224)
        Me.GroupBoxLboxItems.TabIndex = 19
        Me.GroupBoxLboxItems.TabStop = False
        Me.GroupBoxLboxItems.Text = "Listbox Items"
        Me.GroupBoxLboxItems.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtListboxUncheckedValue)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.chkListBoxIsOptional)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 148)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 70)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "is Optional (with checkbox)"
        '
        'txtListboxUncheckedValue
        '
        Me.txtListboxUncheckedValue.Location = New System.Drawing.Point(125, 42)
        Me.txtListboxUncheckedValue.Name = "txtListboxUncheckedValue"
        Me.txtListboxUncheckedValue.Size = New System.Drawing.Size(100, 20)
        Me.txtListboxUncheckedValue.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Unchecked Value"
        Me.ToolTip1.SetToolTip(Me.Label3, "The value that will be used if the checkbox is not checked on the end form")
        '
        'chkListBoxIsOptional
        '
        Me.chkListBoxIsOptional.AutoSize = True
        Me.chkListBoxIsOptional.Location = New System.Drawing.Point(29, 21)
        Me.chkListBoxIsOptional.Name = "chkListBoxIsOptional"
        Me.chkListBoxIsOptional.Size = New System.Drawing.Size(130, 17)
        Me.chkListBoxIsOptional.TabIndex = 0
        Me.chkListBoxIsOptional.Text = "The control is optional"
        Me.ToolTip1.SetToolTip(Me.chkListBoxIsOptional, "Control will only be shown if checkbox on end form is checked")
        Me.chkListBoxIsOptional.UseVisualStyleBackColor = True
        '
        'btnCalcListbox
        '
        Me.btnCalcListbox.Image = Global.ELBEVEL.My.Resources.Resources.calc
        Me.btnCalcListbox.Location = New System.Drawing.Point(232, 98)
        Me.btnCalcListbox.Name = "btnCalcListbox"
        Me.btnCalcListbox.Size = New System.Drawing.Size(23, 26)
        Me.btnCalcListbox.TabIndex = 16
        Me.btnCalcListbox.Text = "..."
        Me.btnCalcListbox.UseVisualStyleBackColor = True
        '
        'txtFormItemValue
        '
        Me.txtFormItemValue.Location = New System.Drawing.Point(126, 102)
        Me.txtFormItemValue.Name = "txtFormItemValue"
        Me.txtFormItemValue.Size = New System.Drawing.Size(100, 20)
        Me.txtFormItemValue.TabIndex = 1
        '
        'txtFormItemText
        '
        Me.txtFormItemText.Location = New System.Drawing.Point(126, 63)
        Me.txtFormItemText.Name = "txtFormItemText"
        Me.txtFormItemText.Size = New System.Drawing.Size(129, 20)
        Me.txtFormItemText.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(123, 86)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(34, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Value"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(123, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 13)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Display Text"
        '
        'lboxFormControlItems
        '
        Me.lboxFormControlItems.FormattingEnabled = True
        Me.lboxFormControlItems.Location = New System.Drawing.Point(7, 47)
        Me.lboxFormControlItems.Name = "lboxFormControlItems"
        Me.lboxFormControlItems.Size = New System.Drawing.Size(110, 95)
        Me.lboxFormControlItems.TabIndex = 0
        '
        'btnRemoveLboxItem
        '
        Me.btnRemoveLboxItem.Location = New System.Drawing.Point(58, 19)
        Me.btnRemoveLboxItem.Name = "btnRemoveLboxItem"
        Me.btnRemoveLboxItem.Size = New System.Drawing.Size(59, 23)
        Me.btnRemoveLboxItem.TabIndex = 13
        Me.btnRemoveLboxItem.Text = "Remove"
        Me.btnRemoveLboxItem.UseVisualStyleBackColor = True
        '
        'btnAddLboxItem
        '
        Me.btnAddLboxItem.Location = New System.Drawing.Point(7, 19)
        Me.btnAddLboxItem.Name = "btnAddLboxItem"
        Me.btnAddLboxItem.Size = New System.Drawing.Size(49, 23)
        Me.btnAddLboxItem.TabIndex = 12
        Me.btnAddLboxItem.Text = "Add"
        Me.btnAddLboxItem.UseVisualStyleBackColor = True
        '
        'lboxPartControls
        '
        Me.lboxPartControls.FormattingEnabled = True
        Me.lboxPartControls.Location = New System.Drawing.Point(6, 81)
        Me.lboxPartControls.Name = "lboxPartControls"
        Me.lboxPartControls.Size = New System.Drawing.Size(272, 420)
        Me.lboxPartControls.TabIndex = 27
        '
        'txtFormTitle
        '
        Me.txtFormTitle.Location = New System.Drawing.Point(76, 24)
        Me.txtFormTitle.Name = "txtFormTitle"
        Me.txtFormTitle.Size = New System.Drawing.Size(100, 20)
        Me.txtFormTitle.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Form Title"
        '
        'btnCtlRemove
        '
        Me.btnCtlRemove.Location = New System.Drawing.Point(91, 52)
        Me.btnCtlRemove.Name = "btnCtlRemove"
        Me.btnCtlRemove.Size = New System.Drawing.Size(60, 23)
        Me.btnCtlRemove.TabIndex = 29
        Me.btnCtlRemove.Text = "Remove"
        Me.btnCtlRemove.UseVisualStyleBackColor = True
        '
        'btnCtlAdd
        '
        Me.btnCtlAdd.Location = New System.Drawing.Point(16, 52)
        Me.btnCtlAdd.Name = "btnCtlAdd"
        Me.btnCtlAdd.Size = New System.Drawing.Size(59, 23)
        Me.btnCtlAdd.TabIndex = 28
        Me.btnCtlAdd.Text = "Add"
        Me.btnCtlAdd.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ctlUserProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lnkSetImage)
        Me.Controls.Add(Me.lnkClearImage)
        Me.Controls.Add(Me.picForm)
        Me.Controls.Add(Me.btnModifyFormTitle)
        Me.Controls.Add(Me.GroupBoxFormControlProps)
        Me.Controls.Add(Me.lboxPartControls)
        Me.Controls.Add(Me.txtFormTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCtlRemove)
        Me.Controls.Add(Me.btnCtlAdd)
        Me.Name = "ctlUserProps"
        Me.Size = New System.Drawing.Size(1248, 589)
        CType(Me.picForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFormControlProps.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxCheckBox.ResumeLayout(False)
        Me.GroupBoxCheckBox.PerformLayout()
        Me.GroupBoxTextBoxProps.ResumeLayout(False)
        Me.GroupBoxTextBoxProps.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxLboxItems.ResumeLayout(False)
        Me.GroupBoxLboxItems.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkSetImage As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkClearImage As System.Windows.Forms.LinkLabel
    Friend WithEvents picForm As System.Windows.Forms.PictureBox
    Friend WithEvents btnModifyFormTitle As System.Windows.Forms.Button
    Friend WithEvents GroupBoxFormControlProps As System.Windows.Forms.GroupBox
    Friend WithEvents rdbCheckbox As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnName2Label As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtFormItemLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtControlDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtFormControlName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxCheckBox As System.Windows.Forms.GroupBox
    Friend WithEvents txtCheckedValue As System.Windows.Forms.TextBox
    Friend WithEvents txtUncheckedValue As System.Windows.Forms.TextBox
    Friend WithEvents chkDefaultValue As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxTextBoxProps As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtFormTxtValue As System.Windows.Forms.TextBox
    Friend WithEvents cboUnitType As System.Windows.Forms.ComboBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnModifyFormControlName As System.Windows.Forms.Button
    Friend WithEvents GroupBoxLboxItems As System.Windows.Forms.GroupBox
    Friend WithEvents txtFormItemValue As System.Windows.Forms.TextBox
    Friend WithEvents txtFormItemText As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lboxFormControlItems As System.Windows.Forms.ListBox
    Friend WithEvents btnRemoveLboxItem As System.Windows.Forms.Button
    Friend WithEvents btnAddLboxItem As System.Windows.Forms.Button
    Friend WithEvents rdbListBox As System.Windows.Forms.RadioButton
    Friend WithEvents rdbText As System.Windows.Forms.RadioButton
    Friend WithEvents lboxPartControls As System.Windows.Forms.ListBox
    Friend WithEvents txtFormTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCtlRemove As System.Windows.Forms.Button
    Friend WithEvents btnCtlAdd As System.Windows.Forms.Button
    Friend WithEvents btnCalcListbox As System.Windows.Forms.Button
    Friend WithEvents btnCalcCheckboxChecked As System.Windows.Forms.Button
    Friend WithEvents btnCalcCheckboxUnchecked As System.Windows.Forms.Button
    Friend WithEvents btnCalcTextbox As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ExampleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnSelectHelpFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtListboxUncheckedValue As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkListBoxIsOptional As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTextboxUncheckedValue As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkTextboxIsOptional As System.Windows.Forms.CheckBox

End Class
