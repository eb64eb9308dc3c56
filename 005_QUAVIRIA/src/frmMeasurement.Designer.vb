<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeasurement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMeasurement))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuMeasType = New System.Windows.Forms.ToolStripDropDownButton
        Me.VSWRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VSWRToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReturnLossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MismatchLossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetup = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuIncidentSensor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReflectedSensor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.OptWidthToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.lblIncidentSensor = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.lblReflectedSensor = New System.Windows.Forms.ToolStripLabel
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMeasType, Me.ToolStripSeparator1, Me.mnuSetup, Me.ToolStripSeparator3, Me.OptWidthToolStripButton, Me.ToolStripSeparator4, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(421, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuMeasType
        '
        Me.mnuMeasType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VSWRToolStripMenuItem, Me.VSWRToolStripMenuItem1, Me.ReturnLossToolStripMenuItem, Me.MismatchLossToolStripMenuItem, Me.GainToolStripMenuItem, Me.LossToolStripMenuItem})
        Me.mnuMeasType.Name = "mnuMeasType"
        Me.mnuMeasType.Size = New System.Drawing.Size(116, 22)
        Me.mnuMeasType.Text = "Measurment Type"
        '
        'VSWRToolStripMenuItem
        '
        Me.VSWRToolStripMenuItem.Name = "VSWRToolStripMenuItem"
        Me.VSWRToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.VSWRToolStripMenuItem.Tag = "0"
        Me.VSWRToolStripMenuItem.Text = "Refl Coeff"
        '
        'VSWRToolStripMenuItem1
        '
        Me.VSWRToolStripMenuItem1.Name = "VSWRToolStripMenuItem1"
        Me.VSWRToolStripMenuItem1.Size = New System.Drawing.Size(153, 22)
        Me.VSWRToolStripMenuItem1.Tag = "1"
        Me.VSWRToolStripMenuItem1.Text = "VSWR"
        '
        'ReturnLossToolStripMenuItem
        '
        Me.ReturnLossToolStripMenuItem.Name = "ReturnLossToolStripMenuItem"
        Me.ReturnLossToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ReturnLossToolStripMenuItem.Tag = "2"
        Me.ReturnLossToolStripMenuItem.Text = "Return Loss"
        '
        'MismatchLossToolStripMenuItem
        '
        Me.MismatchLossToolStripMenuItem.Name = "MismatchLossToolStripMenuItem"
        Me.MismatchLossToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.MismatchLossToolStripMenuItem.Tag = "3"
        Me.MismatchLossToolStripMenuItem.Text = "Mismatch Loss"
        '
        'GainToolStripMenuItem
        '
        Me.GainToolStripMenuItem.Name = "GainToolStripMenuItem"
        Me.GainToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.GainToolStripMenuItem.Tag = "4"
        Me.GainToolStripMenuItem.Text = "Gain"
        '
        'LossToolStripMenuItem
        '
        Me.LossToolStripMenuItem.Name = "LossToolStripMenuItem"
        Me.LossToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.LossToolStripMenuItem.Tag = "5"
        Me.LossToolStripMenuItem.Text = "Loss"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'mnuSetup
        '
        Me.mnuSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIncidentSensor, Me.mnuReflectedSensor})
        Me.mnuSetup.Enabled = False
        Me.mnuSetup.Image = CType(resources.GetObject("mnuSetup.Image"), System.Drawing.Image)
        Me.mnuSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSetup.Name = "mnuSetup"
        Me.mnuSetup.Size = New System.Drawing.Size(53, 22)
        Me.mnuSetup.Text = "Setup"
        '
        'mnuIncidentSensor
        '
        Me.mnuIncidentSensor.Name = "mnuIncidentSensor"
        Me.mnuIncidentSensor.Size = New System.Drawing.Size(199, 22)
        Me.mnuIncidentSensor.Text = "Select Sensor, Incident"
        '
        'mnuReflectedSensor
        '
        Me.mnuReflectedSensor.Name = "mnuReflectedSensor"
        Me.mnuReflectedSensor.Size = New System.Drawing.Size(199, 22)
        Me.mnuReflectedSensor.Text = "Select Sensor, Refl/Thru"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'OptWidthToolStripButton
        '
        Me.OptWidthToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OptWidthToolStripButton.Image = CType(resources.GetObject("OptWidthToolStripButton.Image"), System.Drawing.Image)
        Me.OptWidthToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptWidthToolStripButton.Name = "OptWidthToolStripButton"
        Me.OptWidthToolStripButton.Size = New System.Drawing.Size(54, 22)
        Me.OptWidthToolStripButton.Text = "Opt Size"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(58, 22)
        Me.ToolStripButton1.Text = "Log Data"
        Me.ToolStripButton1.ToolTipText = "Log derived measurements"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripLabel1, Me.lblIncidentSensor, Me.ToolStripLabel3, Me.lblReflectedSensor})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 104)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(421, 25)
        Me.ToolStrip2.TabIndex = 6
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(16, 22)
        Me.ToolStripLabel2.Text = "   "
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel1.Text = "Incident:"
        '
        'lblIncidentSensor
        '
        Me.lblIncidentSensor.Name = "lblIncidentSensor"
        Me.lblIncidentSensor.Size = New System.Drawing.Size(37, 22)
        Me.lblIncidentSensor.Text = "------"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(95, 22)
        Me.ToolStripLabel3.Text = "Reflected (Thru):"
        '
        'lblReflectedSensor
        '
        Me.lblReflectedSensor.Name = "lblReflectedSensor"
        Me.lblReflectedSensor.Size = New System.Drawing.Size(37, 22)
        Me.lblReflectedSensor.Text = "------"
        '
        'frmMeasurement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 129)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(350, 100)
        Me.Name = "frmMeasurement"
        Me.Text = "Derived Measurements"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuSetup As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuIncidentSensor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReflectedSensor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasType As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents VSWRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VSWRToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MismatchLossToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnLossToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LossToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptWidthToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblIncidentSensor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblReflectedSensor As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
End Class
