<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlReportPreferences
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Apply = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Add = New System.Windows.Forms.Button()
        Me.Remove = New System.Windows.Forms.Button()
        Me.wordDoc = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.addTopLevel = New System.Windows.Forms.Button()
        Me.removeAll = New System.Windows.Forms.Button()
        Me.addAll = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.topLevel1 = New System.Windows.Forms.Button()
        Me.addAll1 = New System.Windows.Forms.Button()
        Me.removeAll1 = New System.Windows.Forms.Button()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.compAdd = New System.Windows.Forms.Button()
        Me.compRemove = New System.Windows.Forms.Button()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.graphTemp = New System.Windows.Forms.CheckBox()
        Me.graphPress = New System.Windows.Forms.CheckBox()
        Me.graphFlow = New System.Windows.Forms.CheckBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.func = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chartTemp = New System.Windows.Forms.CheckBox()
        Me.chartPress = New System.Windows.Forms.CheckBox()
        Me.chartFlow = New System.Windows.Forms.CheckBox()
        Me.goButton = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(474, 26)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(82, 17)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Show None"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(560, 26)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(67, 17)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Show All"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(17, 16)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox4.TabIndex = 4
        Me.CheckBox4.Text = "Temperature"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Location = New System.Drawing.Point(17, 39)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(74, 17)
        Me.CheckBox5.TabIndex = 5
        Me.CheckBox5.Text = "Flow Rate"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Checked = True
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.Location = New System.Drawing.Point(17, 62)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(67, 17)
        Me.CheckBox6.TabIndex = 6
        Me.CheckBox6.Text = "Pressure"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckBox7)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CheckBox4)
        Me.Panel1.Controls.Add(Me.CheckBox6)
        Me.Panel1.Controls.Add(Me.CheckBox5)
        Me.Panel1.Location = New System.Drawing.Point(474, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(118, 114)
        Me.Panel1.TabIndex = 7
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Checked = True
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.Location = New System.Drawing.Point(17, 86)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(72, 17)
        Me.CheckBox7.TabIndex = 8
        Me.CheckBox7.Text = "Functions"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Charts"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.CheckBox9)
        Me.Panel2.Controls.Add(Me.CheckBox10)
        Me.Panel2.Controls.Add(Me.CheckBox11)
        Me.Panel2.Location = New System.Drawing.Point(598, 49)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(104, 114)
        Me.Panel2.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Graphs"
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Checked = True
        Me.CheckBox9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox9.Location = New System.Drawing.Point(17, 16)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox9.TabIndex = 4
        Me.CheckBox9.Text = "Temperature"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Checked = True
        Me.CheckBox10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox10.Location = New System.Drawing.Point(17, 62)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(67, 17)
        Me.CheckBox10.TabIndex = 6
        Me.CheckBox10.Text = "Pressure"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Checked = True
        Me.CheckBox11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox11.Location = New System.Drawing.Point(17, 39)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(74, 17)
        Me.CheckBox11.TabIndex = 5
        Me.CheckBox11.Text = "Flow Rate"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.CheckBox13)
        Me.Panel3.Controls.Add(Me.CheckBox14)
        Me.Panel3.Controls.Add(Me.CheckBox12)
        Me.Panel3.Controls.Add(Me.CheckBox8)
        Me.Panel3.Location = New System.Drawing.Point(474, 403)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(118, 128)
        Me.Panel3.TabIndex = 9
        Me.Panel3.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Model Info"
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Checked = True
        Me.CheckBox13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox13.Location = New System.Drawing.Point(17, 62)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(77, 17)
        Me.CheckBox13.TabIndex = 4
        Me.CheckBox13.Text = "Parts Input"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Checked = True
        Me.CheckBox14.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox14.Location = New System.Drawing.Point(17, 85)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(82, 17)
        Me.CheckBox14.TabIndex = 4
        Me.CheckBox14.Text = "Image Parts"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Checked = True
        Me.CheckBox12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox12.Location = New System.Drawing.Point(17, 39)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(87, 17)
        Me.CheckBox12.TabIndex = 4
        Me.CheckBox12.Text = "Model Image"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Checked = True
        Me.CheckBox8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox8.Location = New System.Drawing.Point(17, 16)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox8.TabIndex = 4
        Me.CheckBox8.Text = "Model Summary"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(6, 19)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(194, 199)
        Me.TreeView1.TabIndex = 13
        '
        'Apply
        '
        Me.Apply.Location = New System.Drawing.Point(18, 508)
        Me.Apply.Name = "Apply"
        Me.Apply.Size = New System.Drawing.Size(118, 23)
        Me.Apply.TabIndex = 14
        Me.Apply.Text = "Create Report"
        Me.Apply.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(287, 19)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(122, 199)
        Me.ListBox1.TabIndex = 15
        '
        'Add
        '
        Me.Add.Location = New System.Drawing.Point(206, 29)
        Me.Add.Name = "Add"
        Me.Add.Size = New System.Drawing.Size(75, 23)
        Me.Add.TabIndex = 16
        Me.Add.Text = "Add"
        Me.Add.UseVisualStyleBackColor = True
        '
        'Remove
        '
        Me.Remove.Location = New System.Drawing.Point(206, 58)
        Me.Remove.Name = "Remove"
        Me.Remove.Size = New System.Drawing.Size(75, 23)
        Me.Remove.TabIndex = 17
        Me.Remove.Text = "Remove"
        Me.Remove.UseVisualStyleBackColor = True
        '
        'wordDoc
        '
        Me.wordDoc.Location = New System.Drawing.Point(18, 576)
        Me.wordDoc.Name = "wordDoc"
        Me.wordDoc.Size = New System.Drawing.Size(118, 23)
        Me.wordDoc.TabIndex = 18
        Me.wordDoc.Text = "Make a Word Doc"
        Me.wordDoc.UseVisualStyleBackColor = True
        Me.wordDoc.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.addTopLevel)
        Me.GroupBox1.Controls.Add(Me.removeAll)
        Me.GroupBox1.Controls.Add(Me.addAll)
        Me.GroupBox1.Controls.Add(Me.ListBox1)
        Me.GroupBox1.Controls.Add(Me.Add)
        Me.GroupBox1.Controls.Add(Me.Remove)
        Me.GroupBox1.Controls.Add(Me.TreeView1)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(423, 238)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parts that will have inputs reported"
        '
        'addTopLevel
        '
        Me.addTopLevel.Location = New System.Drawing.Point(206, 166)
        Me.addTopLevel.Name = "addTopLevel"
        Me.addTopLevel.Size = New System.Drawing.Size(75, 23)
        Me.addTopLevel.TabIndex = 20
        Me.addTopLevel.Text = "Top Level"
        Me.addTopLevel.UseVisualStyleBackColor = True
        '
        'removeAll
        '
        Me.removeAll.Location = New System.Drawing.Point(206, 195)
        Me.removeAll.Name = "removeAll"
        Me.removeAll.Size = New System.Drawing.Size(75, 23)
        Me.removeAll.TabIndex = 19
        Me.removeAll.Text = "Remove All"
        Me.removeAll.UseVisualStyleBackColor = True
        '
        'addAll
        '
        Me.addAll.Location = New System.Drawing.Point(206, 137)
        Me.addAll.Name = "addAll"
        Me.addAll.Size = New System.Drawing.Size(75, 23)
        Me.addAll.TabIndex = 18
        Me.addAll.Text = "Add All"
        Me.addAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.topLevel1)
        Me.GroupBox2.Controls.Add(Me.addAll1)
        Me.GroupBox2.Controls.Add(Me.removeAll1)
        Me.GroupBox2.Controls.Add(Me.ListBox2)
        Me.GroupBox2.Controls.Add(Me.compAdd)
        Me.GroupBox2.Controls.Add(Me.compRemove)
        Me.GroupBox2.Controls.Add(Me.TreeView2)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 264)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(423, 238)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parts that will have detailed information reported (images, charts, etc.)"
        '
        'topLevel1
        '
        Me.topLevel1.Location = New System.Drawing.Point(206, 166)
        Me.topLevel1.Name = "topLevel1"
        Me.topLevel1.Size = New System.Drawing.Size(75, 23)
        Me.topLevel1.TabIndex = 22
        Me.topLevel1.Text = "Top Level"
        Me.topLevel1.UseVisualStyleBackColor = True
        '
        'addAll1
        '
        Me.addAll1.Location = New System.Drawing.Point(206, 137)
        Me.addAll1.Name = "addAll1"
        Me.addAll1.Size = New System.Drawing.Size(75, 23)
        Me.addAll1.TabIndex = 21
        Me.addAll1.Text = "Add All"
        Me.addAll1.UseVisualStyleBackColor = True
        '
        'removeAll1
        '
        Me.removeAll1.Location = New System.Drawing.Point(206, 195)
        Me.removeAll1.Name = "removeAll1"
        Me.removeAll1.Size = New System.Drawing.Size(75, 23)
        Me.removeAll1.TabIndex = 20
        Me.removeAll1.Text = "Remove All"
        Me.removeAll1.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(287, 19)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(122, 199)
        Me.ListBox2.TabIndex = 15
        '
        'compAdd
        '
        Me.compAdd.Location = New System.Drawing.Point(206, 28)
        Me.compAdd.Name = "compAdd"
        Me.compAdd.Size = New System.Drawing.Size(75, 23)
        Me.compAdd.TabIndex = 16
        Me.compAdd.Text = "Add"
        Me.compAdd.UseVisualStyleBackColor = True
        '
        'compRemove
        '
        Me.compRemove.Location = New System.Drawing.Point(206, 57)
        Me.compRemove.Name = "compRemove"
        Me.compRemove.Size = New System.Drawing.Size(75, 23)
        Me.compRemove.TabIndex = 17
        Me.compRemove.Text = "Remove"
        Me.compRemove.UseVisualStyleBackColor = True
        '
        'TreeView2
        '
        Me.TreeView2.Location = New System.Drawing.Point(6, 19)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.Size = New System.Drawing.Size(194, 199)
        Me.TreeView2.TabIndex = 13
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Controls.Add(Me.graphTemp)
        Me.Panel6.Controls.Add(Me.graphPress)
        Me.Panel6.Controls.Add(Me.graphFlow)
        Me.Panel6.Location = New System.Drawing.Point(598, 283)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(104, 114)
        Me.Panel6.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Graphs"
        '
        'graphTemp
        '
        Me.graphTemp.AutoSize = True
        Me.graphTemp.Checked = True
        Me.graphTemp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.graphTemp.Location = New System.Drawing.Point(17, 16)
        Me.graphTemp.Name = "graphTemp"
        Me.graphTemp.Size = New System.Drawing.Size(86, 17)
        Me.graphTemp.TabIndex = 4
        Me.graphTemp.Text = "Temperature"
        Me.graphTemp.UseVisualStyleBackColor = True
        '
        'graphPress
        '
        Me.graphPress.AutoSize = True
        Me.graphPress.Checked = True
        Me.graphPress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.graphPress.Location = New System.Drawing.Point(17, 62)
        Me.graphPress.Name = "graphPress"
        Me.graphPress.Size = New System.Drawing.Size(67, 17)
        Me.graphPress.TabIndex = 6
        Me.graphPress.Text = "Pressure"
        Me.graphPress.UseVisualStyleBackColor = True
        '
        'graphFlow
        '
        Me.graphFlow.AutoSize = True
        Me.graphFlow.Checked = True
        Me.graphFlow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.graphFlow.Location = New System.Drawing.Point(17, 39)
        Me.graphFlow.Name = "graphFlow"
        Me.graphFlow.Size = New System.Drawing.Size(74, 17)
        Me.graphFlow.TabIndex = 5
        Me.graphFlow.Text = "Flow Rate"
        Me.graphFlow.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.func)
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Controls.Add(Me.chartTemp)
        Me.Panel7.Controls.Add(Me.chartPress)
        Me.Panel7.Controls.Add(Me.chartFlow)
        Me.Panel7.Location = New System.Drawing.Point(474, 283)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(118, 114)
        Me.Panel7.TabIndex = 9
        '
        'func
        '
        Me.func.AutoSize = True
        Me.func.Checked = True
        Me.func.CheckState = System.Windows.Forms.CheckState.Checked
        Me.func.Location = New System.Drawing.Point(17, 86)
        Me.func.Name = "func"
        Me.func.Size = New System.Drawing.Size(72, 17)
        Me.func.TabIndex = 8
        Me.func.Text = "Functions"
        Me.func.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Charts"
        '
        'chartTemp
        '
        Me.chartTemp.AutoSize = True
        Me.chartTemp.Checked = True
        Me.chartTemp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chartTemp.Location = New System.Drawing.Point(17, 16)
        Me.chartTemp.Name = "chartTemp"
        Me.chartTemp.Size = New System.Drawing.Size(86, 17)
        Me.chartTemp.TabIndex = 4
        Me.chartTemp.Text = "Temperature"
        Me.chartTemp.UseVisualStyleBackColor = True
        '
        'chartPress
        '
        Me.chartPress.AutoSize = True
        Me.chartPress.Checked = True
        Me.chartPress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chartPress.Location = New System.Drawing.Point(17, 62)
        Me.chartPress.Name = "chartPress"
        Me.chartPress.Size = New System.Drawing.Size(67, 17)
        Me.chartPress.TabIndex = 6
        Me.chartPress.Text = "Pressure"
        Me.chartPress.UseVisualStyleBackColor = True
        '
        'chartFlow
        '
        Me.chartFlow.AutoSize = True
        Me.chartFlow.Checked = True
        Me.chartFlow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chartFlow.Location = New System.Drawing.Point(17, 39)
        Me.chartFlow.Name = "chartFlow"
        Me.chartFlow.Size = New System.Drawing.Size(74, 17)
        Me.chartFlow.TabIndex = 5
        Me.chartFlow.Text = "Flow Rate"
        Me.chartFlow.UseVisualStyleBackColor = True
        '
        'goButton
        '
        Me.goButton.Location = New System.Drawing.Point(142, 576)
        Me.goButton.Name = "goButton"
        Me.goButton.Size = New System.Drawing.Size(118, 23)
        Me.goButton.TabIndex = 25
        Me.goButton.Text = "Word Doc Again"
        Me.goButton.UseVisualStyleBackColor = True
        Me.goButton.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(142, 536)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(77, 17)
        Me.CheckBox3.TabIndex = 27
        Me.CheckBox3.Text = "Web Page"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Checked = True
        Me.CheckBox15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox15.Location = New System.Drawing.Point(142, 512)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(104, 17)
        Me.CheckBox15.TabIndex = 26
        Me.CheckBox15.Text = "Word Document"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'ctlReportPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox15)
        Me.Controls.Add(Me.goButton)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.wordDoc)
        Me.Controls.Add(Me.Apply)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "ctlReportPreferences"
        Me.Size = New System.Drawing.Size(833, 627)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Apply As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Add As System.Windows.Forms.Button
    Friend WithEvents Remove As System.Windows.Forms.Button
    Friend WithEvents wordDoc As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents compAdd As System.Windows.Forms.Button
    Friend WithEvents compRemove As System.Windows.Forms.Button
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents addTopLevel As System.Windows.Forms.Button
    Friend WithEvents removeAll As System.Windows.Forms.Button
    Friend WithEvents addAll As System.Windows.Forms.Button
    Friend WithEvents topLevel1 As System.Windows.Forms.Button
    Friend WithEvents addAll1 As System.Windows.Forms.Button
    Friend WithEvents removeAll1 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents graphTemp As System.Windows.Forms.CheckBox
    Friend WithEvents graphPress As System.Windows.Forms.CheckBox
    Friend WithEvents graphFlow As System.Windows.Forms.CheckBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents func As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chartTemp As System.Windows.Forms.CheckBox
    Friend WithEvents chartPress As System.Windows.Forms.CheckBox
    Friend WithEvents chartFlow As System.Windows.Forms.CheckBox
    Friend WithEvents goButton As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox

End Class
