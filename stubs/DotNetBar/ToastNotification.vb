' Stand-in for DevComponents DotNetBar (not to be had here): ToastNotification shows a short message
' over a control for DefaultTimeoutInterval milliseconds, then removes it. Only the members the
' programs call, written from their calls.
Namespace DevComponents.DotNetBar
    Public NotInheritable Class ToastNotification
        Public Shared Property DefaultToastPosition As eToastPosition = eToastPosition.MiddleCenter
        Public Shared Property DefaultTimeoutInterval As Integer = 1000
        Public Shared Property DefaultToastGlowColor As eToastGlowColor = eToastGlowColor.Red
        Public Shared Property ToastBackColor As Color = SystemColors.Info
        Public Shared Property ToastForeColor As Color = SystemColors.InfoText

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shows message in a label over parent (centred for MiddleCenter), painted at once so it
        ''' is seen during the caller's work; a timer removes it after DefaultTimeoutInterval.
        ''' </summary>
        Public Shared Sub Show(ByVal parent As Control, ByVal message As String)
            Dim glow As Color = Color.FromName(DefaultToastGlowColor.ToString)
            Dim toast As New Label With {.Text = message, .AutoSize = True, .Padding = New Padding(10),
                                         .BackColor = ToastBackColor, .ForeColor = ToastForeColor}
            AddHandler toast.Paint, Sub(s, e)
                                        Using p As New Pen(glow, 3)
                                            e.Graphics.DrawRectangle(p, 1, 1, toast.Width - 3, toast.Height - 3)
                                        End Using
                                    End Sub
            parent.Controls.Add(toast)
            If DefaultToastPosition = eToastPosition.MiddleCenter Then
                toast.Location = New Point(Math.Max(0, (parent.ClientSize.Width - toast.PreferredWidth) \ 2),
                                           Math.Max(0, (parent.ClientSize.Height - toast.PreferredHeight) \ 2))
            End If
            toast.BringToFront()
            toast.Refresh()

            Dim t As New Timer With {.Interval = Math.Max(1, DefaultTimeoutInterval)}
            AddHandler t.Tick, Sub(s, e)
                                   t.Dispose()
                                   parent.Controls.Remove(toast)
                                   toast.Dispose()
                               End Sub
            t.Start()
        End Sub
    End Class
End Namespace
