<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStripChart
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStripChart))
        Me.UStripChart1 = New QUAVIRIA.UStripChart()
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        Me.dlgPrint = New System.Windows.Forms.PrintDialog()
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument()
        Me.dlgSaveImage = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'UStripChart1
        '
        Me.UStripChart1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UStripChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UStripChart1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UStripChart1.Location = New System.Drawing.Point(0, 0)
        Me.UStripChart1.MaximizeViewOfMeasData = False
        Me.UStripChart1.MDIParent = Nothing
        Me.UStripChart1.MeasurementUnits = QUAVIRIA.PowerUnits.PWR_DBM
        Me.UStripChart1.MeasurementValue = 0.0R
        Me.UStripChart1.Name = "UStripChart1"
        Me.UStripChart1.OptPreferredSize = New System.Drawing.Size(600, 400)
        Me.UStripChart1.Size = New System.Drawing.Size(555, 388)
        Me.UStripChart1.TabIndex = 0
        Me.UStripChart1.Title = "Unnamed Strip Chart"
        '
        'dlgPrintPreview
        '
        Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.dlgPrintPreview.Enabled = True
        Me.dlgPrintPreview.Icon = CType(resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.dlgPrintPreview.Name = "dlgPrintPreview"
        Me.dlgPrintPreview.Visible = False
        '
        'dlgPrint
        '
        Me.dlgPrint.UseEXDialog = True
        '
        'PrintDoc
        '
        '
        'dlgSaveImage
        '
        Me.dlgSaveImage.Filter = "GIF |*.gif"
        Me.dlgSaveImage.Tag = "stripChart_"
        '
        'frmStripChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(555, 388)
        Me.Controls.Add(Me.UStripChart1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "frmStripChart"
        Me.Tag = "Strip Chart"
        Me.Text = "Strip Chart"
        Me.ResumeLayout(False)

    End Sub
End Class
