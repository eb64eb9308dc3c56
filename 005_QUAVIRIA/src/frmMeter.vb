' Shows one measurement source's readings on an analog gauge inside the main window. AddSource
' stores a source in MS under its SN and subscribes to its NewData and NewOffset events; NewData
' sets the target reading, and NewOffset shifts the gauge's scale. Timer1 starts on the first
' reading. On each tick it moves the needle part of the way toward the target, working in linear
' power. How far it moves depends on the smoothing rate and on the number of ticks between the
' last two readings. The smoothing menu and the SmoothingRate property keep the checked item, the
' menu caption and _smoothingRate in step.
Imports XYGraphLib

Public Class frmMeter
    Implements IMeasurementSink

#Region "Private variables"
    ''' <summary>
    ''' Scale limits in dB before any offset. NewOffset adds the ceiling of the offset to both, so
    ''' an offset of 2.3 gives a scale of -77 to 33.
    ''' </summary>
    Private Const DEFAULT_MIN_VALUE As Double = -80.0
    Private Const DEFAULT_MAX_VALUE As Double = 30.0

    ''' <summary>
    ''' Until the first reading, the gauge jumps straight to the value and the timer is still off.
    ''' </summary>
    Private blnInitialValueSet As Boolean = False
    ''' <summary>
    ''' Sources keyed by SN. It is created on the first AddSource, and NewData and NewOffset ignore
    ''' any source not in it.
    ''' </summary>
    Friend MS As Collection

    Private targetValue As Double
    ''' <summary>
    ''' Counts timer ticks since the last reading.
    ''' </summary>
    Private updateCounter As Integer = 0
    ''' <summary>
    ''' Tick count between the last two readings, never below 1 once set. It divides the needle
    ''' step. The -1 never reaches Timer1_Tick, because NewData sets this field before it enables
    ''' the timer.
    ''' </summary>
    Private mostRecentUpdateCounter As Integer = -1
    Public mtrConrol As CMeterControl = New CMeterControl(Me)
    Private _smoothingRate As SMOOTHING_RATE = SMOOTHING_RATE.NORMAL

#End Region

    Enum SMOOTHING_RATE As Integer
        OFF = 0
        LOW = 1
        NORMAL = 2
        HIGH = 3
    End Enum

    ''' <summary>
    ''' Reuses the size-to-fit button's click handler.
    ''' </summary>
    Friend Sub OptimizeSize()
        ToolStripButton1.PerformClick()
    End Sub

    Friend Property SmoothingRate() As SMOOTHING_RATE
        Get
            Return _smoothingRate
        End Get
        Set(ByVal value As SMOOTHING_RATE)
            ' PerformClick runs the shared menu handler, which sets _smoothingRate again from the
            ' item's Tag and updates the check marks and caption.
            _smoothingRate = value
            Select Case _smoothingRate
                Case SMOOTHING_RATE.OFF
                    OffToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.LOW
                    LowToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.NORMAL
                    NormalToolStripMenuItem.PerformClick()
                Case SMOOTHING_RATE.HIGH
                    HighToolStripMenuItem.PerformClick()
            End Select
            DirectCast(MdiParent, frmMain).pg.Refresh()
        End Set
    End Property

    Private Sub frmMeter_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        With Gauge1
            ' Largest half-circle that fits: half the width or the full height, whichever is
            ' smaller. A 400x150 gauge gives 150.
            Dim rad As Integer = IIf((.Width / 2) > .Height, .Height, (.Width / 2))
            Dim smallMargin As Integer = 25
            Dim largeMargin As Integer = 40
            Dim numMargin As Integer = 30
            Dim _need_rad As Integer = rad - largeMargin - smallMargin - numMargin

            ' Arc centre sits at the bottom middle, raised by smallMargin.
            .Center = New Point(CType(.Width / 2, Integer), .Height - smallMargin)

            .BaseArcRadius = rad - largeMargin

            .ScaleLinesMajorOuterRadius = rad - largeMargin
            .ScaleLinesMajorInnerRadius = rad - largeMargin - 10
            .ScaleLinesMinorOuterRadius = rad - largeMargin
            .ScaleLinesMinorInnerRadius = rad - largeMargin - 5

            ' Numbers sit outside the scale lines, between them and the gauge edge.
            .ScaleNumbersRadius = rad - 30

            .ScaleLinesInterOuterRadius = rad - largeMargin
            .ScaleLinesInterInnerRadius = rad - largeMargin - 8

            .NeedleRadius = rad - largeMargin + 10
        End With
        lblUnits.BringToFront()
    End Sub

#Region "Public properties"

    Friend WriteOnly Property InitialLocation() As Object
        Set(ByVal value As Object)
            _initLocation = value
        End Set
    End Property
    Private _initLocation As Point

#End Region

    Friend Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSink.NewData
        If MS.Contains(source.SN) = True Then
            ' Both infinities become -120, which the clamp below raises to -85.
            If Double.IsInfinity(value) Then
                targetValue = -120 ' dBm
            Else
                targetValue = value
            End If
            If targetValue < -85 Then targetValue = -85
            ' Taking at least 1 avoids dividing by zero in Timer1_Tick when two readings arrive
            ' within one tick.
            mostRecentUpdateCounter = IIf(updateCounter > 1, updateCounter, 1)
            updateCounter = 0
            If Not blnInitialValueSet Then
                Gauge1.Value = targetValue
                blnInitialValueSet = True
                Timer1.Enabled = True
            End If
        Else
            Return
        End If
    End Sub


    Friend Sub NewOffset(ByVal source As IMeasurementSource, ByVal value As Double)
        If MS.Contains(source.SN) = True Then
            _offset = value
            With Gauge1
                .SuspendLayout()
                ' Math.Ceiling rounds the offset up, so the integer scale never sits below the
                ' offset-shifted defaults.
                .MinValue = CInt(DEFAULT_MIN_VALUE + Math.Ceiling(_offset))
                .MaxValue = CInt(DEFAULT_MAX_VALUE + Math.Ceiling(_offset))
                .ResumeLayout()
                .Invalidate()
            End With
        Else
            Return
        End If
    End Sub

    Private _offset As Double = 0

#Region "Public methods and functions"

    ''' <summary>
    ''' Removing the form's source closes the form.
    ''' </summary>
    Public Sub RemoveSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.RemoveSource
        If MS.Count > 0 Then
            If MS.Contains(source.SN) = True Then
                If Not IsNothing(source) Then
                    RemoveHandler source.NewData, AddressOf NewData
                    RemoveHandler source.NewOffset, AddressOf NewOffset
                    MS.Remove(source.SN)
                    Me.Close()
                End If
            End If
        End If
    End Sub


    Public Sub AddSource(ByVal source As IMeasurementSource) Implements IMeasurementSink.AddSource
        If IsNothing(MS) Then
            MS = New Collection
        End If
        ' A sensor can feed only one meter; a duplicate SN is refused with a message.
        If MS.Contains(source.SN) = False Then
            MS.Add(source, source.SN)
            Me.Text = "Analog Meter [" & frmMain.NextDummyId() & "]: " & source.SN
            AddHandler source.NewData, AddressOf NewData
            AddHandler source.NewOffset, AddressOf NewOffset
        Else
            MessageBox.Show("Unable to add two meters for the same sensor", "Meter", MessageBoxButtons.OK)
        End If
    End Sub

    Public Function Sources() As Collection Implements IMeasurementSink.Sources
        Return MS
    End Function

#End Region

#Region "Window event handlers"

    Private Sub frmMeter_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        Me.Invalidate()
    End Sub

#End Region

    Private Sub frmMeter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With Gauge1
            ' Keeps the gauge filling the client area below the toolbar.
            .Location = New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top + ToolStrip1.Height)
            .Size = New Size(Me.ClientRectangle.Width, Me.ClientRectangle.Height - ToolStrip1.Height)
        End With
    End Sub

    Private Sub frmMeter_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

#Region "Timer"
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Converts both dB values to linear power (10^(dB/10)), moves a fraction of the gap, then
        ' converts back. Example: gauge at -20 (0.01), target -10 (0.1), NORMAL, counter 2. The
        ' step is -0.09, the fraction is 0.25, the result is 0.0325, and the needle moves to about
        ' -14.9 dB.
        Dim targetVoltage As Double = 10 ^ (targetValue / 10.0)
        Dim meterVoltage As Double = 10 ^ (Gauge1.Value / 10.0)
        Dim step_size As Double = meterVoltage - targetVoltage
        Select Case SmoothingRate
            Case SMOOTHING_RATE.OFF
                ' With OFF, LOW and a counter of 1, the needle reaches the target in one tick;
                ' higher rates take smaller fractions.
                Gauge1.Value = targetValue
            Case SMOOTHING_RATE.LOW
                Gauge1.Value = 10 * (Math.Log10(meterVoltage - step_size * (1 / mostRecentUpdateCounter)))
            Case SMOOTHING_RATE.NORMAL
                Gauge1.Value = 10 * (Math.Log10(meterVoltage - step_size * 0.5 * (1 / mostRecentUpdateCounter)))
            Case SMOOTHING_RATE.HIGH
                Gauge1.Value = 10 * (Math.Log10(meterVoltage - step_size * 0.25 * (1 / mostRecentUpdateCounter)))
        End Select
        ' Counts this tick toward the next reading's spacing.
        updateCounter += 1
    End Sub
#End Region

    ''' <summary>
    ''' A single handler serves all four smoothing items. It clears every check, checks the clicked
    ''' item and takes the rate from its Tag.
    ''' </summary>
    Private Sub OffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem.Click, NormalToolStripMenuItem.Click, HighToolStripMenuItem.Click, LowToolStripMenuItem.Click
        Dim itm As ToolStripMenuItem
        For Each itm In mnuSmoothing.DropDownItems
            itm.Checked = False
        Next
        DirectCast(sender, ToolStripMenuItem).Checked = True
        _smoothingRate = CType(DirectCast(sender, ToolStripMenuItem).Tag, SMOOTHING_RATE)
        ' The caption is the prefix stored in mnuSmoothing.Tag followed by the chosen item's text.
        mnuSmoothing.Text = mnuSmoothing.Tag.ToString & DirectCast(sender, ToolStripMenuItem).Text
        DirectCast(MdiParent, frmMain).pg.Refresh()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Shrinks whichever side is too large so the gauge becomes twice as wide as it is tall. A
        ' 600x200 gauge keeps its height and its width drops to 400.
        If Gauge1.Width > Gauge1.Height * 2 Then
            Me.Width = Me.Width - Me.ClientRectangle.Width + Gauge1.Height * 2
        Else
            Me.Height = CInt(Me.Height - Me.ClientRectangle.Height + Gauge1.Width / 2)
        End If
        With Gauge1
            ' Setting a small size first makes the following assignment a real size change, even
            ' if the final size equals the old one.
            .Size = New Size(50, 50)
            .Location = New Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top + ToolStrip1.Height)
            .Size = New Size(Me.ClientRectangle.Width, Me.ClientRectangle.Height - ToolStrip1.Height)
        End With

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Shows the offset last received from NewOffset, with up to five decimals.
        MessageBox.Show("Current offset = " & _offset.ToString("#####0.0####") & " dB", "Meter Offset", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
