''' <summary>
''' Asks for the strip chart's reference level (the value at the top of the graph), written from
''' its caller frmStripChart.cmdSetRefLevel_Click: RefLevel_dBm is set before ShowDialog and read
''' back after OK. The range is that of the chart's udRefLevel (-200 to 200 dBm).
''' </summary>
Public Class dlgSetStripChartRefLevel

    Friend Property RefLevel_dBm() As Decimal
        Get
            Return udRefLevel.Value
        End Get
        Set(ByVal value As Decimal)
            udRefLevel.Value = Math.Min(Math.Max(value, udRefLevel.Minimum), udRefLevel.Maximum)
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
