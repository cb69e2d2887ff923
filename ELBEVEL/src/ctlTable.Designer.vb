<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTable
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.IVGroupBox = New System.Windows.Forms.GroupBox()
        Me.btnExpressionCalc = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIVExpression = New System.Windows.Forms.TextBox()
        Me.cbotable = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TimePanel = New System.Windows.Forms.Panel()
        Me.StepRadio = New System.Windows.Forms.RadioButton()
        Me.BestFitRadio = New System.Windows.Forms.RadioButton()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnChart = New System.Windows.Forms.Button()
        Me.btnPropValCalc = New System.Windows.Forms.Button()
        Me.dgvIVProps = New System.Windows.Forms.DataGridView()
        Me.colLower = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIV1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.rdbCreate = New System.Windows.Forms.RadioButton()
        Me.rdbModify = New System.Windows.Forms.RadioButton()
        Me.pnlCreateModify = New System.Windows.Forms.Panel()
        Me.pnlDescription = New System.Windows.Forms.Panel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.IVGroupBox.SuspendLayout()
        Me.TimePanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        CType(Me.dgvIVProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCreateModify.SuspendLayout()
        Me.pnlDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCancel.Location = New System.Drawing.Point(180, 282)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 27)
        Me.btnCancel.TabIndex = 70
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ApplyButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ApplyButton.Location = New System.Drawing.Point(31, 282)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(93, 27)
        Me.ApplyButton.TabIndex = 69
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.DeleteButton.Location = New System.Drawing.Point(217, 79)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(76, 20)
        Me.DeleteButton.TabIndex = 68
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.UseVisualStyleBackColor = False
        '
        'IVGroupBox
        '
        Me.IVGroupBox.BackColor = System.Drawing.Color.White
        Me.IVGroupBox.Controls.Add(Me.btnExpressionCalc)
        Me.IVGroupBox.Controls.Add(Me.Label4)
        Me.IVGroupBox.Controls.Add(Me.txtIVExpression)
        Me.IVGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.IVGroupBox.Location = New System.Drawing.Point(0, 173)
        Me.IVGroupBox.Name = "IVGroupBox"
        Me.IVGroupBox.Size = New System.Drawing.Size(297, 61)
        Me.IVGroupBox.TabIndex = 67
        Me.IVGroupBox.TabStop = False
        Me.IVGroupBox.Text = "Default Independent Variable"
        '
        'btnExpressionCalc
        '
        Me.btnExpressionCalc.Image = My.Resources.Resources.calc
        Me.btnExpressionCalc.Location = New System.Drawing.Point(268, 20)
        Me.btnExpressionCalc.Name = "btnExpressionCalc"
        Me.btnExpressionCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnExpressionCalc.TabIndex = 5
        Me.btnExpressionCalc.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Default Ind. Var."
        '
        'txtIVExpression
        '
        Me.txtIVExpression.Location = New System.Drawing.Point(93, 24)
        Me.txtIVExpression.Name = "txtIVExpression"
        Me.txtIVExpression.Size = New System.Drawing.Size(171, 20)
        Me.txtIVExpression.TabIndex = 3
        '
        'cbotable
        '
        Me.cbotable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotable.FormattingEnabled = True
        Me.cbotable.Location = New System.Drawing.Point(95, 46)
        Me.cbotable.Name = "cbotable"
        Me.cbotable.Size = New System.Drawing.Size(170, 21)
        Me.cbotable.TabIndex = 66
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(103, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Tabular Data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 72
        Me.Label1.Text = "Table Name"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(66, 79)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(144, 20)
        Me.NameTextBox.TabIndex = 75
        Me.NameTextBox.Text = "Table_1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(23, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Name"
        '
        'TimePanel
        '
        Me.TimePanel.Controls.Add(Me.StepRadio)
        Me.TimePanel.Controls.Add(Me.BestFitRadio)
        Me.TimePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TimePanel.Location = New System.Drawing.Point(0, 234)
        Me.TimePanel.Name = "TimePanel"
        Me.TimePanel.Size = New System.Drawing.Size(297, 38)
        Me.TimePanel.TabIndex = 78
        '
        'StepRadio
        '
        Me.StepRadio.AutoSize = True
        Me.StepRadio.Location = New System.Drawing.Point(173, 8)
        Me.StepRadio.Name = "StepRadio"
        Me.StepRadio.Size = New System.Drawing.Size(91, 17)
        Me.StepRadio.TabIndex = 1
        Me.StepRadio.Text = "Step Function"
        Me.StepRadio.UseVisualStyleBackColor = True
        '
        'BestFitRadio
        '
        Me.BestFitRadio.AutoSize = True
        Me.BestFitRadio.Checked = True
        Me.BestFitRadio.Location = New System.Drawing.Point(9, 8)
        Me.BestFitRadio.Name = "BestFitRadio"
        Me.BestFitRadio.Size = New System.Drawing.Size(149, 17)
        Me.BestFitRadio.TabIndex = 0
        Me.BestFitRadio.TabStop = True
        Me.BestFitRadio.Text = "Best Fit Curve-Interpolates"
        Me.BestFitRadio.UseVisualStyleBackColor = True
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.btnPaste)
        Me.BottomPanel.Controls.Add(Me.btnChart)
        Me.BottomPanel.Controls.Add(Me.btnPropValCalc)
        Me.BottomPanel.Controls.Add(Me.dgvIVProps)
        Me.BottomPanel.Controls.Add(Me.Label2)
        Me.BottomPanel.Controls.Add(Me.btnCancel)
        Me.BottomPanel.Controls.Add(Me.ApplyButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.BottomPanel.Location = New System.Drawing.Point(0, 272)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(297, 322)
        Me.BottomPanel.TabIndex = 79
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(235, 3)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(56, 23)
        Me.btnPaste.TabIndex = 84
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'btnChart
        '
        Me.btnChart.Location = New System.Drawing.Point(9, 3)
        Me.btnChart.Name = "btnChart"
        Me.btnChart.Size = New System.Drawing.Size(44, 23)
        Me.btnChart.TabIndex = 74
        Me.btnChart.Text = "Chart"
        Me.btnChart.UseVisualStyleBackColor = True
        '
        'btnPropValCalc
        '
        Me.btnPropValCalc.Image = My.Resources.Resources.calc
        Me.btnPropValCalc.Location = New System.Drawing.Point(209, 1)
        Me.btnPropValCalc.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPropValCalc.Name = "btnPropValCalc"
        Me.btnPropValCalc.Size = New System.Drawing.Size(23, 26)
        Me.btnPropValCalc.TabIndex = 5
        Me.btnPropValCalc.UseVisualStyleBackColor = True
        '
        'dgvIVProps
        '
        Me.dgvIVProps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvIVProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvIVProps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colLower, Me.colIV1, Me.colValue})
        Me.dgvIVProps.Location = New System.Drawing.Point(9, 29)
        Me.dgvIVProps.Name = "dgvIVProps"
        Me.dgvIVProps.Size = New System.Drawing.Size(284, 247)
        Me.dgvIVProps.TabIndex = 73
        '
        'colLower
        '
        Me.colLower.HeaderText = "Low"
        Me.colLower.Name = "colLower"
        Me.colLower.ReadOnly = True
        Me.colLower.Visible = False
        Me.colLower.Width = 40
        '
        'colIV1
        '
        Me.colIV1.HeaderText = "Ind. Var."
        Me.colIV1.Name = "colIV1"
        Me.colIV1.Width = 70
        '
        'colValue
        '
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.Width = 140
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = ""
        '
        'rdbCreate
        '
        Me.rdbCreate.AutoSize = True
        Me.rdbCreate.Checked = True
        Me.rdbCreate.Location = New System.Drawing.Point(51, 19)
        Me.rdbCreate.Name = "rdbCreate"
        Me.rdbCreate.Size = New System.Drawing.Size(56, 17)
        Me.rdbCreate.TabIndex = 80
        Me.rdbCreate.TabStop = True
        Me.rdbCreate.Text = "Create"
        Me.rdbCreate.UseVisualStyleBackColor = True
        '
        'rdbModify
        '
        Me.rdbModify.AutoSize = True
        Me.rdbModify.Location = New System.Drawing.Point(154, 19)
        Me.rdbModify.Name = "rdbModify"
        Me.rdbModify.Size = New System.Drawing.Size(56, 17)
        Me.rdbModify.TabIndex = 80
        Me.rdbModify.Text = "Modify"
        Me.rdbModify.UseVisualStyleBackColor = True
        '
        'pnlCreateModify
        '
        Me.pnlCreateModify.Controls.Add(Me.rdbCreate)
        Me.pnlCreateModify.Controls.Add(Me.cbotable)
        Me.pnlCreateModify.Controls.Add(Me.rdbModify)
        Me.pnlCreateModify.Controls.Add(Me.DeleteButton)
        Me.pnlCreateModify.Controls.Add(Me.Label1)
        Me.pnlCreateModify.Controls.Add(Me.Label3)
        Me.pnlCreateModify.Controls.Add(Me.NameTextBox)
        Me.pnlCreateModify.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCreateModify.Location = New System.Drawing.Point(0, 0)
        Me.pnlCreateModify.Name = "pnlCreateModify"
        Me.pnlCreateModify.Size = New System.Drawing.Size(297, 104)
        Me.pnlCreateModify.TabIndex = 82
        '
        'pnlDescription
        '
        Me.pnlDescription.AutoSize = True
        Me.pnlDescription.Controls.Add(Me.LinkLabel2)
        Me.pnlDescription.Controls.Add(Me.txtDescription)
        Me.pnlDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDescription.Location = New System.Drawing.Point(0, 104)
        Me.pnlDescription.Name = "pnlDescription"
        Me.pnlDescription.Size = New System.Drawing.Size(297, 69)
        Me.pnlDescription.TabIndex = 83
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(10, 7)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(99, 13)
        Me.LinkLabel2.TabIndex = 1
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Show Description..."
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(9, 25)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(284, 41)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.Visible = False
        '
        'ctlTable
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TimePanel)
        Me.Controls.Add(Me.IVGroupBox)
        Me.Controls.Add(Me.pnlDescription)
        Me.Controls.Add(Me.pnlCreateModify)
        Me.HelpProvider1.SetHelpKeyword(Me, "tables")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.MinimumSize = New System.Drawing.Size(280, 0)
        Me.Name = "ctlTable"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Size = New System.Drawing.Size(297, 604)
        Me.IVGroupBox.ResumeLayout(False)
        Me.IVGroupBox.PerformLayout()
        Me.TimePanel.ResumeLayout(False)
        Me.TimePanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        CType(Me.dgvIVProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCreateModify.ResumeLayout(False)
        Me.pnlCreateModify.PerformLayout()
        Me.pnlDescription.ResumeLayout(False)
        Me.pnlDescription.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents IVGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents cbotable As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TimePanel As System.Windows.Forms.Panel
    Friend WithEvents StepRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BestFitRadio As System.Windows.Forms.RadioButton
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents dgvIVProps As System.Windows.Forms.DataGridView
    Friend WithEvents txtIVExpression As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbModify As System.Windows.Forms.RadioButton
    Friend WithEvents btnExpressionCalc As System.Windows.Forms.Button
    Friend WithEvents btnPropValCalc As System.Windows.Forms.Button
    Friend WithEvents colLower As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIV1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnChart As System.Windows.Forms.Button
    Friend WithEvents pnlCreateModify As System.Windows.Forms.Panel
    Friend WithEvents pnlDescription As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnPaste As System.Windows.Forms.Button
End Class
