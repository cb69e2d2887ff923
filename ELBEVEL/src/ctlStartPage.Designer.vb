<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlStartPage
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
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.llblDownloadParts = New System.Windows.Forms.LinkLabel
        Me.llblHowDoI = New System.Windows.Forms.LinkLabel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblOpenModel = New System.Windows.Forms.LinkLabel
        Me.lblOpenComplexPart = New System.Windows.Forms.LinkLabel
        Me.lblOpenPart = New System.Windows.Forms.LinkLabel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblCreateModel = New System.Windows.Forms.LinkLabel
        Me.cboCreatePartType = New System.Windows.Forms.ComboBox
        Me.lblCreatePart = New System.Windows.Forms.LinkLabel
        Me.lblCreateComplexPart = New System.Windows.Forms.LinkLabel
        Me.lstRecentFiles = New System.Windows.Forms.ListView
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(26, 26)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(117, 15)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Online User Manual"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.llblDownloadParts)
        Me.GroupBox1.Controls.Add(Me.llblHowDoI)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(218, 244)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Getting Started"
        '
        'llblDownloadParts
        '
        Me.llblDownloadParts.AutoSize = True
        Me.llblDownloadParts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblDownloadParts.Location = New System.Drawing.Point(26, 70)
        Me.llblDownloadParts.Name = "llblDownloadParts"
        Me.llblDownloadParts.Size = New System.Drawing.Size(94, 15)
        Me.llblDownloadParts.TabIndex = 3
        Me.llblDownloadParts.TabStop = True
        Me.llblDownloadParts.Text = "Download Parts"
        '
        'llblHowDoI
        '
        Me.llblHowDoI.AutoSize = True
        Me.llblHowDoI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblHowDoI.Location = New System.Drawing.Point(26, 48)
        Me.llblHowDoI.Name = "llblHowDoI"
        Me.llblHowDoI.Size = New System.Drawing.Size(71, 15)
        Me.llblHowDoI.TabIndex = 2
        Me.llblHowDoI.TabStop = True
        Me.llblHowDoI.Text = "How do I...?"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.lstRecentFiles)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(227, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(616, 244)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Models and Parts"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.lblOpenModel)
        Me.GroupBox4.Controls.Add(Me.lblOpenComplexPart)
        Me.GroupBox4.Controls.Add(Me.lblOpenPart)
        Me.GroupBox4.Location = New System.Drawing.Point(230, 140)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(185, 100)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Open Existing"
        '
        'lblOpenModel
        '
        Me.lblOpenModel.AutoSize = True
        Me.lblOpenModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenModel.Location = New System.Drawing.Point(6, 23)
        Me.lblOpenModel.Name = "lblOpenModel"
        Me.lblOpenModel.Size = New System.Drawing.Size(75, 15)
        Me.lblOpenModel.TabIndex = 1
        Me.lblOpenModel.TabStop = True
        Me.lblOpenModel.Text = "Open Model"
        '
        'lblOpenComplexPart
        '
        Me.lblOpenComplexPart.AutoSize = True
        Me.lblOpenComplexPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenComplexPart.Location = New System.Drawing.Point(6, 45)
        Me.lblOpenComplexPart.Name = "lblOpenComplexPart"
        Me.lblOpenComplexPart.Size = New System.Drawing.Size(114, 15)
        Me.lblOpenComplexPart.TabIndex = 3
        Me.lblOpenComplexPart.TabStop = True
        Me.lblOpenComplexPart.Text = "Open Complex Part"
        '
        'lblOpenPart
        '
        Me.lblOpenPart.AutoSize = True
        Me.lblOpenPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenPart.Location = New System.Drawing.Point(6, 73)
        Me.lblOpenPart.Name = "lblOpenPart"
        Me.lblOpenPart.Size = New System.Drawing.Size(62, 15)
        Me.lblOpenPart.TabIndex = 3
        Me.lblOpenPart.TabStop = True
        Me.lblOpenPart.Text = "Open Part"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.lblCreateModel)
        Me.GroupBox3.Controls.Add(Me.cboCreatePartType)
        Me.GroupBox3.Controls.Add(Me.lblCreatePart)
        Me.GroupBox3.Controls.Add(Me.lblCreateComplexPart)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 140)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(218, 100)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Create New"
        '
        'lblCreateModel
        '
        Me.lblCreateModel.AutoSize = True
        Me.lblCreateModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreateModel.Location = New System.Drawing.Point(6, 23)
        Me.lblCreateModel.Name = "lblCreateModel"
        Me.lblCreateModel.Size = New System.Drawing.Size(81, 15)
        Me.lblCreateModel.TabIndex = 1
        Me.lblCreateModel.TabStop = True
        Me.lblCreateModel.Text = "Create Model"
        '
        'cboCreatePartType
        '
        Me.cboCreatePartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCreatePartType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCreatePartType.FormattingEnabled = True
        Me.cboCreatePartType.Items.AddRange(New Object() {"FlowBar", "Inlet/Outlet", "Resistance", "Capacitance", "FlowPort", "ThermalPort"})
        Me.cboCreatePartType.Location = New System.Drawing.Point(9, 70)
        Me.cboCreatePartType.Name = "cboCreatePartType"
        Me.cboCreatePartType.Size = New System.Drawing.Size(121, 23)
        Me.cboCreatePartType.TabIndex = 4
        '
        'lblCreatePart
        '
        Me.lblCreatePart.AutoSize = True
        Me.lblCreatePart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreatePart.Location = New System.Drawing.Point(136, 73)
        Me.lblCreatePart.Name = "lblCreatePart"
        Me.lblCreatePart.Size = New System.Drawing.Size(68, 15)
        Me.lblCreatePart.TabIndex = 3
        Me.lblCreatePart.TabStop = True
        Me.lblCreatePart.Text = "Create Part"
        '
        'lblCreateComplexPart
        '
        Me.lblCreateComplexPart.AutoSize = True
        Me.lblCreateComplexPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreateComplexPart.Location = New System.Drawing.Point(6, 45)
        Me.lblCreateComplexPart.Name = "lblCreateComplexPart"
        Me.lblCreateComplexPart.Size = New System.Drawing.Size(120, 15)
        Me.lblCreateComplexPart.TabIndex = 3
        Me.lblCreateComplexPart.TabStop = True
        Me.lblCreateComplexPart.Text = "Create Complex Part"
        '
        'lstRecentFiles
        '
        Me.lstRecentFiles.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstRecentFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstRecentFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstRecentFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRecentFiles.Location = New System.Drawing.Point(6, 19)
        Me.lstRecentFiles.MultiSelect = False
        Me.lstRecentFiles.Name = "lstRecentFiles"
        Me.lstRecentFiles.Size = New System.Drawing.Size(604, 115)
        Me.lstRecentFiles.TabIndex = 0
        Me.lstRecentFiles.UseCompatibleStateImageBehavior = False
        Me.lstRecentFiles.View = System.Windows.Forms.View.List
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 358)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(834, 250)
        Me.WebBrowser1.TabIndex = 4
        Me.WebBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'ctlStartPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackgroundImage = My.Resources.Resources.ELBEVELStartPageBanner
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ctlStartPage"
        Me.Size = New System.Drawing.Size(846, 597)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstRecentFiles As System.Windows.Forms.ListView
    Friend WithEvents lblCreateModel As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOpenModel As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCreateComplexPart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCreatePart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOpenPart As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOpenComplexPart As System.Windows.Forms.LinkLabel
    Friend WithEvents cboCreatePartType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents llblHowDoI As System.Windows.Forms.LinkLabel
    Friend WithEvents llblDownloadParts As System.Windows.Forms.LinkLabel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser

End Class
