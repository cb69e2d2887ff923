<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlGraphSensor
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
        Me.ZedGraphControl1 = New ZedGraph.ZedGraphControl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.llblFilterSensors = New System.Windows.Forms.LinkLabel
        Me.cboTransient = New System.Windows.Forms.ComboBox
        Me.cboDisplaySensors = New System.Windows.Forms.ComboBox
        Me.cboSensorType = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ZedGraphControl1
        '
        Me.ZedGraphControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZedGraphControl1.IsShowPointValues = True
        Me.ZedGraphControl1.Location = New System.Drawing.Point(0, 30)
        Me.ZedGraphControl1.Name = "ZedGraphControl1"
        Me.ZedGraphControl1.ScrollGrace = 0
        Me.ZedGraphControl1.ScrollMaxX = 0
        Me.ZedGraphControl1.ScrollMaxY = 0
        Me.ZedGraphControl1.ScrollMaxY2 = 0
        Me.ZedGraphControl1.ScrollMinX = 0
        Me.ZedGraphControl1.ScrollMinY = 0
        Me.ZedGraphControl1.ScrollMinY2 = 0
        Me.ZedGraphControl1.Size = New System.Drawing.Size(505, 242)
        Me.ZedGraphControl1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.llblFilterSensors)
        Me.Panel1.Controls.Add(Me.cboTransient)
        Me.Panel1.Controls.Add(Me.cboDisplaySensors)
        Me.Panel1.Controls.Add(Me.cboSensorType)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(508, 30)
        Me.Panel1.TabIndex = 2
        '
        'llblFilterSensors
        '
        Me.llblFilterSensors.AutoSize = True
        Me.llblFilterSensors.Location = New System.Drawing.Point(403, 9)
        Me.llblFilterSensors.Name = "llblFilterSensors"
        Me.llblFilterSensors.Size = New System.Drawing.Size(79, 13)
        Me.llblFilterSensors.TabIndex = 3
        Me.llblFilterSensors.TabStop = True
        Me.llblFilterSensors.Text = "Filter Sensors..."
        '
        'cboTransient
        '
        Me.cboTransient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransient.FormattingEnabled = True
        Me.cboTransient.Items.AddRange(New Object() {"Steady State", "Transient"})
        Me.cboTransient.Location = New System.Drawing.Point(267, 6)
        Me.cboTransient.Name = "cboTransient"
        Me.cboTransient.Size = New System.Drawing.Size(121, 21)
        Me.cboTransient.TabIndex = 2
        '
        'cboDisplaySensors
        '
        Me.cboDisplaySensors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisplaySensors.FormattingEnabled = True
        Me.cboDisplaySensors.Items.AddRange(New Object() {"Show All", "Show My Sensors", "Show Min/Max"})
        Me.cboDisplaySensors.Location = New System.Drawing.Point(140, 6)
        Me.cboDisplaySensors.Name = "cboDisplaySensors"
        Me.cboDisplaySensors.Size = New System.Drawing.Size(121, 21)
        Me.cboDisplaySensors.TabIndex = 1
        '
        'cboSensorType
        '
        Me.cboSensorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSensorType.FormattingEnabled = True
        Me.cboSensorType.Items.AddRange(New Object() {"Temperature", "Pressure", "Flow Rate", "Function"})
        Me.cboSensorType.Location = New System.Drawing.Point(13, 6)
        Me.cboSensorType.Name = "cboSensorType"
        Me.cboSensorType.Size = New System.Drawing.Size(121, 21)
        Me.cboSensorType.TabIndex = 0
        '
        'ctlGraphSensor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ZedGraphControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlGraphSensor"
        Me.Size = New System.Drawing.Size(508, 275)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ZedGraphControl1 As ZedGraph.ZedGraphControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboSensorType As System.Windows.Forms.ComboBox
    Friend WithEvents cboDisplaySensors As System.Windows.Forms.ComboBox
    Friend WithEvents cboTransient As System.Windows.Forms.ComboBox
    Friend WithEvents llblFilterSensors As System.Windows.Forms.LinkLabel

End Class
