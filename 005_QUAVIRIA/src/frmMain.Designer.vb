<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbSimSensor = New System.Windows.Forms.ToolStripButton()
        Me.pnlSide = New System.Windows.Forms.Panel()
        Me.pg = New System.Windows.Forms.PropertyGrid()
        Me.lblPropertyPageObjectName = New System.Windows.Forms.Label()
        Me.splSide = New System.Windows.Forms.Splitter()
        Me.tvDevices = New System.Windows.Forms.TreeView()
        Me.pnlSide.SuspendLayout()
        Me.SuspendLayout()
        Me.tsMain.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSimSensor})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(1024, 25)
        Me.tsMain.TabIndex = 0
        '
        'tsbSimSensor
        '
        Me.tsbSimSensor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSimSensor.Name = "tsbSimSensor"
        Me.tsbSimSensor.Size = New System.Drawing.Size(106, 22)
        Me.tsbSimSensor.Text = "Simulated Sensor"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.pg)
        Me.pnlSide.Controls.Add(Me.lblPropertyPageObjectName)
        Me.pnlSide.Controls.Add(Me.splSide)
        Me.pnlSide.Controls.Add(Me.tvDevices)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 25)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Size = New System.Drawing.Size(280, 643)
        Me.pnlSide.TabIndex = 1
        '
        'tvDevices
        '
        Me.tvDevices.Dock = System.Windows.Forms.DockStyle.Top
        Me.tvDevices.Location = New System.Drawing.Point(0, 0)
        Me.tvDevices.Name = "tvDevices"
        Me.tvDevices.Size = New System.Drawing.Size(280, 160)
        Me.tvDevices.TabIndex = 0
        '
        'splSide
        '
        Me.splSide.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSide.Location = New System.Drawing.Point(0, 160)
        Me.splSide.Name = "splSide"
        Me.splSide.Size = New System.Drawing.Size(280, 3)
        Me.splSide.TabIndex = 1
        Me.splSide.TabStop = False
        '
        'lblPropertyPageObjectName
        '
        Me.lblPropertyPageObjectName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPropertyPageObjectName.Location = New System.Drawing.Point(0, 163)
        Me.lblPropertyPageObjectName.Name = "lblPropertyPageObjectName"
        Me.lblPropertyPageObjectName.Size = New System.Drawing.Size(280, 20)
        Me.lblPropertyPageObjectName.TabIndex = 2
        Me.lblPropertyPageObjectName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pg
        '
        Me.pg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg.Location = New System.Drawing.Point(0, 183)
        Me.pg.Name = "pg"
        Me.pg.Size = New System.Drawing.Size(280, 460)
        Me.pg.TabIndex = 3
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1024, 668)
        Me.Controls.Add(Me.pnlSide)
        Me.Controls.Add(Me.tsMain)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.Text = "QUAVIRIA"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSimSensor As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents tvDevices As System.Windows.Forms.TreeView
    Friend WithEvents splSide As System.Windows.Forms.Splitter
    Friend WithEvents lblPropertyPageObjectName As System.Windows.Forms.Label
    Friend WithEvents pg As System.Windows.Forms.PropertyGrid

End Class
