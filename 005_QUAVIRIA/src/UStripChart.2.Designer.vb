Partial Class UStripChart
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTimeMarker As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblLeftSide As System.Windows.Forms.Label
    Friend WithEvents lblSampleCount As System.Windows.Forms.Label
    Friend WithEvents chkGenerateData As System.Windows.Forms.CheckBox
    Friend WithEvents lblMousePos As System.Windows.Forms.Label
    Friend WithEvents ctxGraphColors As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BackgroundColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridVisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridOnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblRightSide As System.Windows.Forms.Label
    Friend WithEvents pbGraph As QUAVIRIA.UPanel
    Friend WithEvents lbl20dBm As System.Windows.Forms.Label
    Friend WithEvents lbl_80dBm As System.Windows.Forms.Label
    Friend WithEvents lbldBDiv As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboScrolling As System.Windows.Forms.ComboBox
    Friend WithEvents lblOverFlow As System.Windows.Forms.Label
    Friend WithEvents lblSpan As System.Windows.Forms.Label
    Friend WithEvents udRefLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRefLvl As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents lblVerRes As System.Windows.Forms.Label
    Friend WithEvents cmnuVertRes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnu1dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu5dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10dBdiv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSpan As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnu1sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu30sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu30min As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1hr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3hr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10hr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_2dBdiv As System.Windows.Forms.ToolStripMenuItem

End Class
