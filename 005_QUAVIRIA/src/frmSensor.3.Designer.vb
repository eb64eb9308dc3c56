Partial Class frmSensor
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
End Class
