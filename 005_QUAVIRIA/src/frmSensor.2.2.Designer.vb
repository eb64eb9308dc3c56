Partial Class frmSensor
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuModeBurstMeasurement As System.Windows.Forms.ToolStripMenuItem
End Class
