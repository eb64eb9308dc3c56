''' <summary>
''' Dialog that converts between decibels and percent: setting Percent writes 10·log10(p/100) into
''' the dB control, whose change handler writes 100·10^(dB/10) into the percent control that Percent
''' reads back.
''' </summary>
Public Class frmdBtoPercent
    Friend Property Percent() As Double
        Get
            Return diPercent.Value
        End Get
        Set(ByVal value As Double)
            ' For example, 50 percent becomes about -3.01 dB.
            didB.Value = 10 * Math.Log10(value / 100)
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Hiding instead of closing leaves the form alive for the caller to read Percent.
        Me.Hide()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub didB_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles didB.ValueChanged
        ' Only -20 to 20 dB (1% to 10000%) updates the percent; other values leave it unchanged.
        If didB.Value >= -20 And didB.Value <= 20 Then
            diPercent.Value = 100 * Math.Pow(10, didB.Value / 10)
        End If
    End Sub

End Class
