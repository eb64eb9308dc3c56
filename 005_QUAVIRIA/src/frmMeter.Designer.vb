Imports XYGraphLib
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeter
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMeter))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblUnits = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.mnuSmoothing = New System.Windows.Forms.ToolStripDropDownButton
        Me.OffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NormalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HighToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.Gauge1 = New QUAVIRIA.UGauge
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'lblUnits
        '
        Me.lblUnits.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnits.Location = New System.Drawing.Point(0, 139)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(284, 13)
        Me.lblUnits.TabIndex = 1
        Me.lblUnits.Text = "dBm"
        Me.lblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSmoothing, Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(284, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'mnuSmoothing
        '
        Me.mnuSmoothing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuSmoothing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OffToolStripMenuItem, Me.LowToolStripMenuItem, Me.NormalToolStripMenuItem, Me.HighToolStripMenuItem})
        Me.mnuSmoothing.Image = CType(resources.GetObject("mnuSmoothing.Image"), System.Drawing.Image)
        Me.mnuSmoothing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSmoothing.Name = "mnuSmoothing"
        Me.mnuSmoothing.Size = New System.Drawing.Size(115, 22)
        Me.mnuSmoothing.Tag = "Damping: "
        Me.mnuSmoothing.Text = "Damping: Normal"
        '
        'OffToolStripMenuItem
        '
        Me.OffToolStripMenuItem.Name = "OffToolStripMenuItem"
        Me.OffToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.OffToolStripMenuItem.Tag = "0"
        Me.OffToolStripMenuItem.Text = "Off"
        '
        'LowToolStripMenuItem
        '
        Me.LowToolStripMenuItem.Name = "LowToolStripMenuItem"
        Me.LowToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.LowToolStripMenuItem.Tag = "1"
        Me.LowToolStripMenuItem.Text = "Low"
        '
        'NormalToolStripMenuItem
        '
        Me.NormalToolStripMenuItem.Checked = True
        Me.NormalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NormalToolStripMenuItem.Name = "NormalToolStripMenuItem"
        Me.NormalToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.NormalToolStripMenuItem.Tag = "2"
        Me.NormalToolStripMenuItem.Text = "Normal"
        '
        'HighToolStripMenuItem
        '
        Me.HighToolStripMenuItem.Name = "HighToolStripMenuItem"
        Me.HighToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.HighToolStripMenuItem.Tag = "3"
        Me.HighToolStripMenuItem.Text = "High"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButton1.Text = "Opt Size"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripButton2.Text = "Offset"
        '
        'Gauge1
        '
        Me.Gauge1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gauge1.BaseArcColor = System.Drawing.Color.Gray
        Me.Gauge1.BaseArcRadius = 80
        Me.Gauge1.BaseArcStart = 180
        Me.Gauge1.BaseArcSweep = 180
        Me.Gauge1.BaseArcWidth = 1
        Me.Gauge1.Cap_Idx = 1
        Me.Gauge1.CapColors = New System.Drawing.Color() {Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}
        Me.Gauge1.CapPosition = New System.Drawing.Point(10, 10)
        Me.Gauge1.CapsPosition = New System.Drawing.Point() {New System.Drawing.Point(10, 10), New System.Drawing.Point(10, 10), New System.Drawing.Point(10, 10), New System.Drawing.Point(10, 10), New System.Drawing.Point(10, 10)}
        Me.Gauge1.CapsText = New String(4) {"", "", "", "", ""}
        Me.Gauge1.CapText = ""
        Me.Gauge1.Center = New System.Drawing.Point(100, 100)
        Me.Gauge1.Location = New System.Drawing.Point(3, 28)
        Me.Gauge1.MaxValue = 30
        Me.Gauge1.MinValue = -80
        Me.Gauge1.Name = "Gauge1"
        Me.Gauge1.NeedleColor1 = QUAVIRIA.NeedleColorEnum.Red
        Me.Gauge1.NeedleColor2 = System.Drawing.Color.DarkRed
        Me.Gauge1.NeedleRadius = 80
        Me.Gauge1.NeedleType = 0
        Me.Gauge1.NeedleWidth = 1
        Me.Gauge1.Range_Idx = 1
        Me.Gauge1.RangeColor = System.Drawing.Color.Red
        Me.Gauge1.RangeEnabled = False
        Me.Gauge1.RangeEndValue = 400
        Me.Gauge1.RangeInnerRadius = 70
        Me.Gauge1.RangeOuterRadius = 80
        Me.Gauge1.RangesColor = New System.Drawing.Color() {System.Drawing.SystemColors.Control, System.Drawing.Color.Red, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Control}
        Me.Gauge1.RangesEnabled = New Boolean() {True, False, False, False, False}
        Me.Gauge1.RangesEndValue = New Single() {300.0!, 400.0!, 0.0!, 0.0!, 0.0!}
        Me.Gauge1.RangesInnerRadius = New Integer() {70, 70, 70, 70, 70}
        Me.Gauge1.RangesOuterRadius = New Integer() {80, 80, 80, 80, 80}
        Me.Gauge1.RangesStartValue = New Single() {-100.0!, 300.0!, 0.0!, 0.0!, 0.0!}
        Me.Gauge1.RangeStartValue = 300
        Me.Gauge1.ScaleLinesInterColor = System.Drawing.Color.Black
        Me.Gauge1.ScaleLinesInterInnerRadius = 73
        Me.Gauge1.ScaleLinesInterOuterRadius = 80
        Me.Gauge1.ScaleLinesInterWidth = 1
        Me.Gauge1.ScaleLinesMajorColor = System.Drawing.Color.Black
        Me.Gauge1.ScaleLinesMajorInnerRadius = 70
        Me.Gauge1.ScaleLinesMajorOuterRadius = 80
        Me.Gauge1.ScaleLinesMajorStepValue = 10
        Me.Gauge1.ScaleLinesMajorWidth = 1
        Me.Gauge1.ScaleLinesMinorColor = System.Drawing.Color.Gray
        Me.Gauge1.ScaleLinesMinorInnerRadius = 75
        Me.Gauge1.ScaleLinesMinorNumOf = 9
        Me.Gauge1.ScaleLinesMinorOuterRadius = 80
        Me.Gauge1.ScaleLinesMinorWidth = 1
        Me.Gauge1.ScaleNumbersColor = System.Drawing.Color.Black
        Me.Gauge1.ScaleNumbersFormat = Nothing
        Me.Gauge1.ScaleNumbersRadius = 95
        Me.Gauge1.ScaleNumbersRotation = 0
        Me.Gauge1.ScaleNumbersStartScaleLine = 0
        Me.Gauge1.ScaleNumbersStepScaleLines = 1
        Me.Gauge1.Size = New System.Drawing.Size(281, 124)
        Me.Gauge1.TabIndex = 0
        Me.Gauge1.Text = "UGauge1"
        Me.Gauge1.Value = 0.0!
        '
        'frmMeter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 152)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.Gauge1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(250, 150)
        Me.Name = "frmMeter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Meter SN"
        Me.Text = "Meter"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Gauge1 As QUAVIRIA.UGauge
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuSmoothing As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HighToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton

End Class
