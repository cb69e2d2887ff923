<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDrawWindow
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
        Me.components = New System.ComponentModel.Container()
        Me.picbox = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailedPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertCnxNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetLoopFluidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenComplexModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetUserPositionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Rotate90DegreesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MirrorXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MirrorYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddSensorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTypeDefinitionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetPressureRefToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetStatePropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetTemperatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetInternalEnergyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetEnthalpyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetEntropyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetQualityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetMassFlowRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinkToExternalNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlResizeBottom = New System.Windows.Forms.Panel()
        Me.pnlResizeRight = New System.Windows.Forms.Panel()
        Me.pnlResizeCorner = New System.Windows.Forms.Panel()
        Me.OpenElectroFloModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picbox
        '
        Me.picbox.BackColor = System.Drawing.Color.White
        Me.picbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picbox.ContextMenuStrip = Me.ContextMenuStrip1
        Me.picbox.Location = New System.Drawing.Point(0, 0)
        Me.picbox.Margin = New System.Windows.Forms.Padding(0)
        Me.picbox.Name = "picbox"
        Me.picbox.Size = New System.Drawing.Size(800, 600)
        Me.picbox.TabIndex = 6
        Me.picbox.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropertiesToolStripMenuItem, Me.DetailedPropertiesToolStripMenuItem, Me.ToolStripSeparator1, Me.DeleteToolStripMenuItem, Me.InsertCnxNodeToolStripMenuItem, Me.SetLoopFluidToolStripMenuItem, Me.OpenComplexModelToolStripMenuItem, Me.ResetUserPositionToolStripMenuItem, Me.Rotate90DegreesToolStripMenuItem, Me.MirrorXToolStripMenuItem, Me.MirrorYToolStripMenuItem, Me.ResultToolStripMenuItem, Me.AddSensorToolStripMenuItem, Me.OpenTypeDefinitionToolStripMenuItem, Me.SetPressureRefToolStripMenuItem, Me.SetStatePropertiesToolStripMenuItem, Me.LinkToExternalNodeToolStripMenuItem, Me.OpenElectroFloModelToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(171, 406)
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        '
        'DetailedPropertiesToolStripMenuItem
        '
        Me.DetailedPropertiesToolStripMenuItem.Name = "DetailedPropertiesToolStripMenuItem"
        Me.DetailedPropertiesToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DetailedPropertiesToolStripMenuItem.Text = "Solver Properties"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'InsertCnxNodeToolStripMenuItem
        '
        Me.InsertCnxNodeToolStripMenuItem.Name = "InsertCnxNodeToolStripMenuItem"
        Me.InsertCnxNodeToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.InsertCnxNodeToolStripMenuItem.Text = "Insert Cnx Node"
        '
        'SetLoopFluidToolStripMenuItem
        '
        Me.SetLoopFluidToolStripMenuItem.Name = "SetLoopFluidToolStripMenuItem"
        Me.SetLoopFluidToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SetLoopFluidToolStripMenuItem.Text = "Set Loop Fluid"
        '
        'OpenComplexModelToolStripMenuItem
        '
        Me.OpenComplexModelToolStripMenuItem.Name = "OpenComplexModelToolStripMenuItem"
        Me.OpenComplexModelToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.OpenComplexModelToolStripMenuItem.Text = "Open Detailed Model"
        Me.OpenComplexModelToolStripMenuItem.Visible = False
        '
        'ResetUserPositionToolStripMenuItem
        '
        Me.ResetUserPositionToolStripMenuItem.Name = "ResetUserPositionToolStripMenuItem"
        Me.ResetUserPositionToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ResetUserPositionToolStripMenuItem.Text = "Reset User Position"
        '
        'Rotate90DegreesToolStripMenuItem
        '
        Me.Rotate90DegreesToolStripMenuItem.Name = "Rotate90DegreesToolStripMenuItem"
        Me.Rotate90DegreesToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.Rotate90DegreesToolStripMenuItem.Text = "Rotate 90 degrees"
        '
        'MirrorXToolStripMenuItem
        '
        Me.MirrorXToolStripMenuItem.Name = "MirrorXToolStripMenuItem"
        Me.MirrorXToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.MirrorXToolStripMenuItem.Text = "Mirror X"
        '
        'MirrorYToolStripMenuItem
        '
        Me.MirrorYToolStripMenuItem.Name = "MirrorYToolStripMenuItem"
        Me.MirrorYToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.MirrorYToolStripMenuItem.Text = "Mirror Y"
        '
        'ResultToolStripMenuItem
        '
        Me.ResultToolStripMenuItem.Name = "ResultToolStripMenuItem"
        Me.ResultToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.ResultToolStripMenuItem.Text = "Result"
        '
        'AddSensorToolStripMenuItem
        '
        Me.AddSensorToolStripMenuItem.Name = "AddSensorToolStripMenuItem"
        Me.AddSensorToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.AddSensorToolStripMenuItem.Text = "Add Sensor"
        '
        'OpenTypeDefinitionToolStripMenuItem
        '
        Me.OpenTypeDefinitionToolStripMenuItem.Name = "OpenTypeDefinitionToolStripMenuItem"
        Me.OpenTypeDefinitionToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.OpenTypeDefinitionToolStripMenuItem.Text = "Open Type Definition"
        '
        'SetPressureRefToolStripMenuItem
        '
        Me.SetPressureRefToolStripMenuItem.Name = "SetPressureRefToolStripMenuItem"
        Me.SetPressureRefToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SetPressureRefToolStripMenuItem.Text = "Set Pressure"
        '
        'SetStatePropertiesToolStripMenuItem
        '
        Me.SetStatePropertiesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetTemperatureToolStripMenuItem, Me.SetInternalEnergyToolStripMenuItem, Me.SetEnthalpyToolStripMenuItem, Me.SetEntropyToolStripMenuItem, Me.SetQualityToolStripMenuItem, Me.SetMassFlowRateToolStripMenuItem})
        Me.SetStatePropertiesToolStripMenuItem.Name = "SetStatePropertiesToolStripMenuItem"
        Me.SetStatePropertiesToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SetStatePropertiesToolStripMenuItem.Text = "Set State Properties"
        '
        'SetTemperatureToolStripMenuItem
        '
        Me.SetTemperatureToolStripMenuItem.Name = "SetTemperatureToolStripMenuItem"
        Me.SetTemperatureToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetTemperatureToolStripMenuItem.Text = "Set Temperature"
        '
        'SetInternalEnergyToolStripMenuItem
        '
        Me.SetInternalEnergyToolStripMenuItem.Name = "SetInternalEnergyToolStripMenuItem"
        Me.SetInternalEnergyToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetInternalEnergyToolStripMenuItem.Text = "Set Internal Energy"
        '
        'SetEnthalpyToolStripMenuItem
        '
        Me.SetEnthalpyToolStripMenuItem.Name = "SetEnthalpyToolStripMenuItem"
        Me.SetEnthalpyToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetEnthalpyToolStripMenuItem.Text = "Set Enthalpy"
        '
        'SetEntropyToolStripMenuItem
        '
        Me.SetEntropyToolStripMenuItem.Name = "SetEntropyToolStripMenuItem"
        Me.SetEntropyToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetEntropyToolStripMenuItem.Text = "Set Entropy"
        '
        'SetQualityToolStripMenuItem
        '
        Me.SetQualityToolStripMenuItem.Name = "SetQualityToolStripMenuItem"
        Me.SetQualityToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetQualityToolStripMenuItem.Text = "Set Quality"
        '
        'SetMassFlowRateToolStripMenuItem
        '
        Me.SetMassFlowRateToolStripMenuItem.Name = "SetMassFlowRateToolStripMenuItem"
        Me.SetMassFlowRateToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SetMassFlowRateToolStripMenuItem.Text = "Set Mass Flow Rate"
        '
        'LinkToExternalNodeToolStripMenuItem
        '
        Me.LinkToExternalNodeToolStripMenuItem.Name = "LinkToExternalNodeToolStripMenuItem"
        Me.LinkToExternalNodeToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.LinkToExternalNodeToolStripMenuItem.Text = "Link to External Node"
        '
        'pnlResizeBottom
        '
        Me.pnlResizeBottom.BackColor = System.Drawing.Color.White
        Me.pnlResizeBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResizeBottom.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.pnlResizeBottom.Location = New System.Drawing.Point(400, 595)
        Me.pnlResizeBottom.Name = "pnlResizeBottom"
        Me.pnlResizeBottom.Size = New System.Drawing.Size(10, 10)
        Me.pnlResizeBottom.TabIndex = 7
        '
        'pnlResizeRight
        '
        Me.pnlResizeRight.BackColor = System.Drawing.Color.White
        Me.pnlResizeRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResizeRight.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.pnlResizeRight.Location = New System.Drawing.Point(795, 300)
        Me.pnlResizeRight.Name = "pnlResizeRight"
        Me.pnlResizeRight.Size = New System.Drawing.Size(10, 10)
        Me.pnlResizeRight.TabIndex = 7
        '
        'pnlResizeCorner
        '
        Me.pnlResizeCorner.BackColor = System.Drawing.Color.White
        Me.pnlResizeCorner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlResizeCorner.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.pnlResizeCorner.Location = New System.Drawing.Point(795, 595)
        Me.pnlResizeCorner.Name = "pnlResizeCorner"
        Me.pnlResizeCorner.Size = New System.Drawing.Size(10, 10)
        Me.pnlResizeCorner.TabIndex = 7
        '
        'OpenElectroFloModelToolStripMenuItem
        '
        Me.OpenElectroFloModelToolStripMenuItem.Name = "OpenElectroFloModelToolStripMenuItem"
        Me.OpenElectroFloModelToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.OpenElectroFloModelToolStripMenuItem.Text = "Open ElectroFlo Model"
        '
        'ctlDrawWindow
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.pnlResizeBottom)
        Me.Controls.Add(Me.pnlResizeCorner)
        Me.Controls.Add(Me.pnlResizeRight)
        Me.Controls.Add(Me.picbox)
        Me.Name = "ctlDrawWindow"
        Me.Size = New System.Drawing.Size(808, 608)
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picbox As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailedPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertCnxNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetLoopFluidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenComplexModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetUserPositionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlResizeBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlResizeRight As System.Windows.Forms.Panel
    Friend WithEvents pnlResizeCorner As System.Windows.Forms.Panel
    Friend WithEvents Rotate90DegreesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MirrorXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MirrorYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddSensorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenTypeDefinitionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetPressureRefToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkToExternalNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetStatePropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetTemperatureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetInternalEnergyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetEnthalpyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetEntropyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetQualityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetMassFlowRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenElectroFloModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
