Partial Class UStripChart
    Inherits System.Windows.Forms.UserControl

End Class
