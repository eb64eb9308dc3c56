''' <summary>
''' Simulates a power sensor in an MDI child window: a timer or the measure button calls
''' MakeASingleMeasurement, which produces a noisy, averaged reading in dBm, raises NewData for the
''' sink windows, logs it and repaints. In trace mode the same call builds a simulated pulse trace
''' and hands it to a trace window, whose NewData handler feeds rtnVal back for display. The Paint
''' handler turns rtnVal into dBm or prefixed-watt text and sizes a font to fill the drawing
''' rectangle, optionally resizing the window once to fit. All settings come from the shared
''' _snsrState object, which is created lazily and shown on the main form's property page. Menu
''' handlers pause the timer around dialogs and restart it only in continuous mode, which is the
''' state where cmdMeas is disabled.
''' </summary>
Public Class frmSimSensor
    Implements IMeasurementSource

    ''' <summary>
    ''' Becomes the sensor path when the identity is set through SetSN(ssStr).
    ''' </summary>
    Public SIM_SNSR_PATH As String

    Public devName As String
    Public devCnt As Integer
    Public devIdx As Integer
    Public devPath As String
    Public devSN As String
    Public devAddr As Integer

    ''' <summary>
    ''' Identity record filled once by either SetSN overload; the Shown handler later copies its
    ''' serial into devSN and derives devName from it.
    ''' </summary>
    Friend _ID As CSensorID
    Friend Property SensorIdentity As TreeNode

    ''' <summary>
    ''' Selects what MakeASingleMeasurement and Paint do; only NML, TRACE, RECORDER_OUT and UOP have
    ''' code paths, and PAUSED draws nothing.
    ''' </summary>
    Friend snsrMode As SENSOR_MODES

    Private tickleCharacters() As Char = "·¸¹º»¼½¾¿ÀÁÂ".ToCharArray            ' the tickler's Wingdings clock faces, 1 to 12 o'clock
    Private stdFont As Font = New Font("Lucida Console", 10)                ' the 10 point font the reading is measured in

    ''' <summary>
    ''' Linear simulated signal in watts, rebuilt on each NML measurement from SimulatedPower and
    ''' the peak-to-peak noise setting.
    ''' </summary>
    Private _signal_value As Double
    ''' <summary>
    ''' Previous averaged reading in dBm, the history term of the running average in
    ''' MakeASingleMeasurement.
    ''' </summary>
    Private prevVal As Double
    ''' <summary>
    ''' Latest reading in dBm after averaging and offsets; Paint and the log read it, and trace_data
    ''' overwrites it in trace mode.
    ''' </summary>
    Private rtnVal As Double
    ''' <summary>
    ''' Number of readings averaged so far; reset to 1 when ResetAveraging is set, and capped in use
    ''' by the Averages setting.
    ''' </summary>
    Private avgCntr As Double

    ''' <summary>
    ''' Heights of the strips and panels docked at the top and bottom, summed in the Shown handler
    ''' and excluded from the drawing rectangle.
    ''' </summary>
    Private t_DockingOffset As Double
    Private b_DockingOffset As Double
    Private drawingRect As RectangleF

    Private Enum LIMITING_DIMENSION
        WIDTH
        HEIGHT
    End Enum
    ''' <summary>
    ''' One-shot request, set by the size buttons, for Paint to resize the window to the measured
    ''' text; Paint clears it after one resize.
    ''' </summary>
    Private OptimizeSize As Boolean
    Public _snsrState As CSimSensorState

    ''' <summary>
    ''' Held minimum or maximum reading in dBm; NaN means nothing is held yet, and every click of
    ''' the hold menu resets it to NaN.
    ''' </summary>
    Private minMaxHoldValue As Double

    ''' <summary>
    ''' Open log writer, or Nothing; logData additionally gates writing so a file can be chosen
    ''' before logging starts.
    ''' </summary>
    Private logStream As IO.StreamWriter
    Private logData As Boolean
    Private logDataFile As String
    ''' <summary>
    ''' Record number written as the first column of each log line; reset to 1 on overwrite, and
    ''' continued from the file's last record on append.
    ''' </summary>
    Private logDataIndex As Long

    ''' <summary>
    ''' Window size captured in the Shown handler before the first optimize, restored by the Default
    ''' menu item.
    ''' </summary>
    Private DEFAULT_SIZE As Size

    ''' <summary>
    ''' Set when a meter, strip chart, logger or measurement window is opened so the next
    ''' UpdateOffsets raises NewOffset even if the offset is unchanged.
    ''' </summary>
    Private _newMeasurementSink As Boolean

    ''' <summary>
    ''' Ensures the identity is assigned only by the first call to either SetSN overload; later
    ''' calls only make sure the state object exists.
    ''' </summary>
    Private SSSetOnce As Boolean

    ''' <summary>
    ''' Scales a value in watts to the largest prefix it exceeds and formats it right-aligned in 8
    ''' characters with res decimals; e.g. 0.01 W exceeds 0.001, becomes 10 and with Digits_2 gives
    ''' "   10.00 mW". Exact boundaries drop to the lower prefix, so 0.001 W gives 1000 uW.
    ''' </summary>
    Private Function ConvertWatts2PrefixedWatts_String(ByVal dblVal As Double, ByVal res As Integer) As String
        Dim units As String = Nothing

        ' Negative infinity, the dBm of zero power, shows dashes in place of digits, matching the
        ' chosen resolution.
        If dblVal = Double.NegativeInfinity Then
            units = " W"
            Select Case res
                Case DISPLSAY_RESOLUTION.Digits_0
                    ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", "---") + units
                Case DISPLSAY_RESOLUTION.Digits_1
                    ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", "---.-") + units
                Case DISPLSAY_RESOLUTION.Digits_2
                    ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", "---.--") + units
                Case DISPLSAY_RESOLUTION.Digits_3
                    ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", "---.---") + units
            End Select
            Exit Function
        End If

        ' Values not above 1e-15, including zero and negatives, match no case and keep units as
        ' Nothing, so only the number is printed.
        Select Case dblVal
            Case Is > 1000000.0
                dblVal /= 1000000.0
                units = " MW"
            Case Is > 1000.0
                dblVal /= 1000.0
                units = " kW"
            Case Is > 1.0
                units = " W"
            Case Is > 0.001
                dblVal *= 1000.0
                units = " mW"
            Case Is > 0.000001
                dblVal *= 1000000.0
                units = " uW"
            Case Is > 0.000000001
                dblVal *= 1000000000.0
                units = " nW"
            Case Is > 1.0E-12
                dblVal *= 1.0E+12
                units = " pW"
            Case Is > 1.0E-15
                dblVal *= 1.0E+15
                units = " fW"
        End Select

        Select Case res
            Case DISPLSAY_RESOLUTION.Digits_0
                ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", dblVal.ToString("F0")) + units
            Case DISPLSAY_RESOLUTION.Digits_1
                ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", dblVal.ToString("F1")) + units
            Case DISPLSAY_RESOLUTION.Digits_2
                ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", dblVal.ToString("F2")) + units
            Case DISPLSAY_RESOLUTION.Digits_3
                ConvertWatts2PrefixedWatts_String = String.Format("{0,8}", dblVal.ToString("F3")) + units
        End Select
    End Function

    ''' <summary>
    ''' Assigns a caller-supplied serial number with address 0 and SIM_SNSR_PATH; the Shown handler
    ''' takes characters 3 to 5 of the serial, so it needs at least six characters.
    ''' </summary>
    Friend Sub SetSN(ByVal ssStr As String)
        Dim delay_sec As Integer
        If Not (SSSetOnce) Then
            ' Rnd() scaled by 100 and rounded into an Integer lies in 0 to 100.
            delay_sec = Rnd() * 100
            _ID.SN = ssStr
            _ID.Addr = 0
            _ID.Path = SIM_SNSR_PATH
            SSSetOnce = True
        End If
        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
        End If
    End Sub
    ''' <summary>
    ''' Generates a serial of "999" plus a three-digit random number (for example 42 gives "999042")
    ''' on the first call and returns the current serial on every call.
    ''' </summary>
    Friend Function SetSN() As String
        Dim delay_sec As Integer
        If Not (SSSetOnce) Then
            delay_sec = Rnd() * 100
            _ID.SN = "999" + delay_sec.ToString("000")
            _ID.Addr = 0
            _ID.Path = ""
            SSSetOnce = True
        End If
        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
        End If
        SetSN = _ID.SN
    End Function

    ''' <summary>
    ''' Each activation points the main form's property page at this sensor's state object and
    ''' window title.
    ''' </summary>
    Private Sub frmSimSensor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If IsNothing(_snsrState) = True Then
            _snsrState = New CSimSensorState(Me)
        End If

        frmMain.PropertyPageObject = _snsrState
        frmMain.PropertyPageObjectName(Me.Text)
    End Sub

    ''' <summary>
    ''' Stretches the in-progress label over the area between the top tool strip and Panel2, then
    ''' repaints.
    ''' </summary>
    Private Sub frmSimSensor_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        lblUOPInProgress.Width = Me.ClientRectangle.Width
        lblUOPInProgress.Height = Me.ClientRectangle.Height - toolStrip.Height - Panel2.Height
        lblUOPInProgress.Location = New System.Drawing.Point(0, toolStrip.Height)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws the current reading as text sized to fill the drawing rectangle; nothing is drawn
    ''' while minimized or paused.
    ''' </summary>
    Private Sub frmSimSensor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim str As String
        Dim drawingFont As Font
        Dim drawingFontSize As Integer
        Dim dim_length As SizeF
        Dim limitingDimension As LIMITING_DIMENSION
        Dim strSize As SizeF

        Dim localValue As Double

        If Me.WindowState <> FormWindowState.Minimized Then
            If snsrMode = SENSOR_MODES.UOP Then

                ' width
                dim_length = e.Graphics.MeasureString(lblUOPInProgress.Text, stdFont)

                ' Fits the label text to whichever dimension is relatively tighter; the text is
                ' measured at 10 points, so the ratio times 10 is the fitting point size, then
                ' halved.
                If dim_length.Width / lblUOPInProgress.Width > dim_length.Height / lblUOPInProgress.Height Then
                    drawingFontSize = lblUOPInProgress.Width / dim_length.Width * 10 * 0.5
                    limitingDimension = LIMITING_DIMENSION.WIDTH
                Else
                    drawingFontSize = drawingRect.Height / dim_length.Height * 10 * 0.5
                    limitingDimension = LIMITING_DIMENSION.HEIGHT
                End If
                lblUOPInProgress.Font = New Font("Lucida Console", drawingFontSize)

            ElseIf (snsrMode = SENSOR_MODES.NML) Or (snsrMode = SENSOR_MODES.RECORDER_OUT) Or (snsrMode = SENSOR_MODES.TRACE) Then
                ' rtnVal is always dBm; for watt display it is converted as 0.001 * 10^(dBm/10),
                ' so 10 dBm becomes 0.01 W.
                If _snsrState.Units = MEAS_UNITS.W Then
                    localValue = 0.001 * 10 ^ (rtnVal / 10)
                Else
                    localValue = rtnVal
                End If

                ' Recomputed on each paint so the rectangle follows the current client size.
                CalculateNewDrawingRectangle()

                If rtnVal = Double.NegativeInfinity Then
                    Select Case _snsrState.DispRes
                        Case DISPLSAY_RESOLUTION.Digits_0
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", "---") + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_0)
                            End Select
                        Case DISPLSAY_RESOLUTION.Digits_1
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", "---.-") + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_1)
                            End Select
                        Case DISPLSAY_RESOLUTION.Digits_2
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", "---.--") + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_2)
                            End Select
                        Case DISPLSAY_RESOLUTION.Digits_3
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", "---.---") + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_3)
                            End Select
                    End Select
                Else
                    Select Case _snsrState.DispRes
                        Case DISPLSAY_RESOLUTION.Digits_0
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", localValue.ToString("F0")) + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_0)
                            End Select

                        Case DISPLSAY_RESOLUTION.Digits_1
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", localValue.ToString("F1")) + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_1)
                            End Select
                        Case DISPLSAY_RESOLUTION.Digits_2
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", localValue.ToString("F2")) + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_2)
                            End Select
                        Case DISPLSAY_RESOLUTION.Digits_3
                            Select Case _snsrState.Units
                                Case MEAS_UNITS.DBM
                                    str = String.Format("{0,8}", localValue.ToString("F3")) + " dBm"
                                Case MEAS_UNITS.W
                                    str = ConvertWatts2PrefixedWatts_String(localValue, DISPLSAY_RESOLUTION.Digits_3)
                            End Select
                    End Select
                End If
                strSize = e.Graphics.MeasureString(str, stdFont)

                ' The larger of the width and height ratios limits the text; with a 400-pixel-wide
                ' rectangle and text 100 pixels wide at 10 points, width limits and the font
                ' becomes 40 points.
                If strSize.Width / drawingRect.Width > strSize.Height / drawingRect.Height Then
                    drawingFontSize = drawingRect.Width / strSize.Width * 10
                    limitingDimension = LIMITING_DIMENSION.WIDTH
                Else
                    drawingFontSize = drawingRect.Height / strSize.Height * 10
                    limitingDimension = LIMITING_DIMENSION.HEIGHT
                End If
                drawingFont = New Font("Lucida Console", drawingFontSize)

                ' A maximized window is never shrunk to fit, so a pending optimize request is
                ' dropped.
                If Me.WindowState = FormWindowState.Maximized Then
                    OptimizeSize = False
                End If
                ' Resizes the client area so the tighter dimension fits the text exactly, then
                ' abandons this paint and invalidates so the next paint draws with the new
                ' rectangle.
                If OptimizeSize Then
                    OptimizeSize = False
                    dim_length = e.Graphics.MeasureString(str, drawingFont)
                    If limitingDimension = LIMITING_DIMENSION.WIDTH Then
                        ' When width limited, only the height is changed: text height plus the
                        ' docked strips above and below.
                        Me.ClientSize = New Size(Me.ClientRectangle.Width, dim_length.Height + t_DockingOffset + b_DockingOffset)
                    Else
                        Me.ClientSize = New Size(dim_length.Width, Me.ClientRectangle.Height)
                    End If
                    CalculateNewDrawingRectangle()
                    Me.Invalidate()
                    drawingFont.Dispose()
                    Exit Sub
                End If

                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                e.Graphics.DrawString(str, drawingFont, Brushes.Black, drawingRect.Location)

                drawingFont.Dispose()
                drawingFont = Nothing
            ElseIf snsrMode = SENSOR_MODES.PAUSED Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' One-time setup once the window is shown: measures docked strips, makes sure the state
    ''' exists, fills the device fields from the identity, sizes the window and starts the
    ''' simulation timer.
    ''' </summary>
    Private Sub frmSimSensor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim ctl As Control

        t_DockingOffset = 0
        b_DockingOffset = 0
        For Each ctl In Me.Controls
            ' Only strip and panel controls count toward the offsets; each docked at the top or
            ' bottom adds its height.
            If (TypeOf ctl Is MenuStrip) Or (TypeOf ctl Is ToolStrip) Or (TypeOf ctl Is StatusStrip) Or (TypeOf ctl Is Panel) Then
                If ctl.Dock = DockStyle.Top Then
                    t_DockingOffset += ctl.Height
                ElseIf ctl.Dock = DockStyle.Bottom Then
                    b_DockingOffset += ctl.Height
                End If
            End If
        Next

        If IsNothing(_snsrState) Then
            _snsrState = New CSimSensorState(Me)
            frmMain.PropertyPageObject = _snsrState
            frmMain.PropertyPageObjectName(Me.Text)
        End If

        ' Characters 3 to 5 of the serial, so "999042" gives "Sim_042".
        devName = "Sim_" + _ID.SN.Substring(3, 3)
        devCnt = 0
        devIdx = 0
        devPath = Nothing
        devSN = _ID.SN
        devAddr = 0

        ' Captured before the optimize click changes the size, so the Default menu can restore the
        ' designer size.
        DEFAULT_SIZE = Me.Size
        ' Requests a one-time fit of the window to the reading and then locks its border.
        cmdOptimizeAndLock.PerformClick()

        Me.Text = "SimSensor SN: " + devSN
        tmrSimGen.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one tab-separated log record: 7-digit index, serial, short date, H:mm:ss with
    ''' milliseconds after the culture's decimal separator, and the value with 5 decimals; each call
    ''' advances logDataIndex.
    ''' </summary>
    Private Function DataLogString(ByVal value As Double) As String
        Dim nfi As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim decimalSeparator As String = nfi.NumberDecimalSeparator

        Dim logStr As New Text.StringBuilder

        logStr.Clear()
        logStr.Append(logDataIndex.ToString("0000000") + vbTab)     ' index
        logStr.Append(devSN + vbTab)                                ' serial number
        Dim stamp As Date = Now
        logStr.Append(stamp.ToShortDateString + vbTab)              ' date
        logStr.Append(stamp.ToString("H:mm:ss") + decimalSeparator + stamp.Millisecond.ToString("D3") + vbTab)    ' time with milliseconds
        ' A watt value is converted back with 10*log10(W/0.001), so 0.01 W is logged as 10 dBm;
        ' the logged value is therefore in dBm for both unit settings.
        If _snsrState.Units = MEAS_UNITS.W Then
            value = 10 * Math.Log10(value / (1 / 1000))
        End If
        logStr.Append(FormatNumber(value, 5))            ' value
        logDataIndex += 1

        DataLogString = logStr.ToString
        Exit Function
    End Function

    ''' <summary>
    ''' Converts dBm to milliwatts, e.g. -30 dBm gives 0.001 mW; mW2dBm below is its inverse.
    ''' </summary>
    Private Function dBm2mW(ByVal dBm As Double) As Double
        Return 10 ^ (dBm / 10)
    End Function
    Private Function mW2dBm(ByVal mW As Double) As Double
        Return 10 * Math.Log10(mW)
    End Function

    ''' <summary>
    ''' Receives readings from the trace window and stores them as the displayed reading; the label
    ''' says "Gate" or "Trace" by the flag.
    ''' </summary>
    Public Sub trace_data(ByVal value As Single, ByVal gatedMeasurement As Boolean) Handles frmTrace.NewData
        rtnVal = value
        lblTraceGate.Text = IIf(gatedMeasurement = True, "Gate", "Trace")
        If Not lblTraceGate.Visible Then
            lblTraceGate.Visible = True
        End If
    End Sub
    Private WithEvents frmTrace As frmTrace
    Public _traceStart_sec As Single
    Public _traceWidth_sec As Single = 0.1                   ' 100 ms: the 25 ms pulse shows after the trace's midpoint
    Public _traceLength As Integer = DEFAULT_TRACE_LEN
    Private _trace() As PointF
    Public Const DEFAULT_TRACE_LEN As Integer = 1000
    ''' <summary>
    ''' Builds numPts+1 points in dBm (ReDim's bound is inclusive) spaced _traceWidth_sec/numPts
    ''' apart from _traceStart_sec, each uniform noise plus, from the midpoint on, the pulse power
    ''' for a run of points. With 1000 points over 0.1 s a bin is 100 us, so a 25 ms pulse spans 250
    ''' points.
    ''' </summary>
    Public Function GenerateSimulatedTrace(ByVal numPts As Integer, ByVal avgNoisePwr As Single, ByVal noisePwrRng As Single) As PointF()
        Dim binWidth_sec As Single
        Dim rndgen As Random
        Dim y_noise_to_peak_ratio As Double
        Dim y_offset As Double
        Dim peakOffsetCounter As Integer
        Dim trace_sample_width As Double
        Dim index As Integer
        Dim numPkPts As Integer
        Dim avgNoisePwr_mW As Double
        Dim floorNoisePwr_mW As Double
        Dim ceilNoisePwr_mW As Double
        Dim noiseRngPwr_mW As Double
        Dim peakPwr_mW As Double
        Dim midpoint As Integer

        _traceLength = numPts

        binWidth_sec = _traceWidth_sec / _traceLength
        rndgen = New Random()

        ' The noise range in dB becomes a ceiling-to-floor power ratio; floor = 2*avg/(ratio+1)
        ' and ceil = ratio*floor keep the uniform noise's mean at the average. For -50 dBm (1e-5
        ' mW) and 10 dB: floor about 1.82e-6 mW, ceil about 1.82e-5 mW.
        y_noise_to_peak_ratio = 10 ^ (noisePwrRng / 10)
        y_offset = 0

        trace_sample_width = _traceWidth_sec / _traceLength
        ' Pulse length in points: pulse width divided by the time per point, rounded on assignment
        ' to Integer.
        numPkPts = _snsrState.PulseWidth_sec / trace_sample_width
        midpoint = _snsrState.TraceSize_pixels / 2
        ReDim _trace(_traceLength)
        avgNoisePwr_mW = dBm2mW(avgNoisePwr)
        floorNoisePwr_mW = (2 * avgNoisePwr_mW) / (y_noise_to_peak_ratio + 1)
        ceilNoisePwr_mW = y_noise_to_peak_ratio * floorNoisePwr_mW
        noiseRngPwr_mW = ceilNoisePwr_mW - floorNoisePwr_mW
        peakPwr_mW = dBm2mW(_snsrState.PulseTopPower)
        peakOffsetCounter = 0
        For index = _trace.GetLowerBound(0) To _trace.GetUpperBound(0)
            _trace(index).X = _traceStart_sec + binWidth_sec * index
            ' Noise and pulse are summed in milliwatts before conversion to dBm, so the pulse top
            ' sits at the pulse power plus the noise.
            y_offset = floorNoisePwr_mW + (noiseRngPwr_mW * rndgen.NextDouble)
            If ((index >= midpoint) And (peakOffsetCounter < numPkPts)) Then
                y_offset += peakPwr_mW
                peakOffsetCounter += 1
            End If
            _trace(index).Y = 10 * Math.Log10(y_offset)
        Next index

        Return _trace
    End Function

    ''' <summary>
    ''' Produces one reading for the current mode; called by the timer tick in continuous mode and
    ''' by the measure button in single mode.
    ''' </summary>
    Private Sub MakeASingleMeasurement()
        Dim localTick As Integer

        If snsrMode = SENSOR_MODES.NML Then
            If lblTraceGate.Visible Then
                lblTraceGate.Visible = False
            End If

            If IsNothing(_snsrState) = False Then
                ' Without noise the signal is the simulated dBm in watts; -20 dBm gives 1e-5 W.
                _signal_value = 0.001 * 10 ^ (_snsrState.SimulatedPower / 10)
                If _snsrState.Pk2PkSignalNoise > 0 Then
                    Dim noisyData As Double
                    Dim noisyDataRatio As Double
                    Dim noisyDataMin As Double
                    Dim noisyDataMax As Double

                    ' Splits the mean power so max/min equals the peak-to-peak ratio and their
                    ' mean stays the set power; for 3 dB the ratio is about 2, max about 1.33 and
                    ' min about 0.67 times the mean.
                    noisyDataRatio = 10 ^ (_snsrState.Pk2PkSignalNoise / 10)
                    noisyData = 0.001 * 10 ^ (_snsrState.SimulatedPower / 10)
                    noisyDataMax = (2 * noisyData * noisyDataRatio) / (1 + noisyDataRatio)
                    noisyDataMin = (2 * noisyData) - noisyDataMax
                    _signal_value = noisyDataMin + Rnd() * (noisyDataMax - noisyDataMin)
                End If
            End If

            ' Adds a 1e-13 W floor and up to 1.5e-9 W of random offset, then converts W to dBm by
            ' dividing by 1 mW; the floor keeps the logarithm finite when the signal is zero.
            rtnVal = 10 * Math.Log10((1.0E-13 + Rnd() * 0.0000000015 + _signal_value) / (1 / 1000))

            ' Running average in dBm: weight 1/n for the new reading with n capped at Averages.
            ' prevVal starts at 0, the first count gives weight 1 and the reading passes
            ' unchanged; with Averages 4, later readings get weight 0.25.
            If Not Double.IsNaN(prevVal) Then
                Dim zeroWeight As Double
                If _snsrState.ResetAveraging Then
                    avgCntr = 1
                Else
                    avgCntr += 1
                End If
                zeroWeight = 1 / IIf(avgCntr < _snsrState.Averages, avgCntr, _snsrState.Averages)
                If Not Double.IsNaN(prevVal) Then
                    rtnVal = (rtnVal * zeroWeight) + (1 - zeroWeight) * prevVal
                End If
            End If
            ' Stored before the offsets are added, so gain and duty-cycle corrections never
            ' accumulate in the average.
            prevVal = rtnVal

            If _snsrState.Gain2CorrectionState Then
                rtnVal += _snsrState.Gain2Correction
            End If

            ' Converts average to peak power: a 25% duty cycle adds 10*log10(4), about 6.02 dB.
            If _snsrState.DutyCycleState Then
                rtnVal += 10 * Math.Log10(100 / _snsrState.DutyCycle)
            End If

            ' Sinks receive the reading in dBm regardless of display units.
            RaiseEvent NewData(Me, rtnVal)

            If (IsNumeric(rtnVal)) Then
                If (Not IsNothing(logStream)) And logData Then
                    logStream.WriteLine(DataLogString(IIf(_snsrState.Units = MEAS_UNITS.W, 0.001 * 10 ^ (rtnVal / 10), rtnVal)))
                    logStream.Flush()
                End If
            End If

            ' Min hold keeps the lowest reading and otherwise the highest is kept; a NaN hold
            ' value is replaced by the current reading.
            If (ctxMinHold.Checked = True) Then
                If (Double.IsNaN(minMaxHoldValue)) Then
                    minMaxHoldValue = rtnVal
                Else
                    minMaxHoldValue = IIf(rtnVal < minMaxHoldValue, rtnVal, minMaxHoldValue)
                End If
            Else
                If (Double.IsNaN(minMaxHoldValue)) Then
                    minMaxHoldValue = rtnVal
                Else
                    minMaxHoldValue = IIf(rtnVal > minMaxHoldValue, rtnVal, minMaxHoldValue)
                End If
            End If

            ' The tickler's Tag holds the index of the face to show; this face is displayed and
            ' the next index, wrapping past the last character to 0, stored back as text.
            localTick = tsTickler.Tag + 1

            If (localTick > tickleCharacters.GetUpperBound(0)) Then
                localTick = tickleCharacters.GetLowerBound(0)
            End If

            tsTickler.Text = tickleCharacters(tsTickler.Tag)

            tsTickler.Tag = localTick.ToString

            ' The hold label is blanked while nothing is held or the hold is switched off; a watt
            ' display always uses three decimals.
            If (Double.IsNaN(minMaxHoldValue)) Or ctxOff.Checked Then
                lblMinMaxHold.Text = Nothing
            Else
                Select Case _snsrState.Units
                    Case MEAS_UNITS.DBM
                        lblMinMaxHold.Text = String.Format("{0,8}", minMaxHoldValue.ToString("F3")) + " dBm"
                    Case MEAS_UNITS.W
                        lblMinMaxHold.Text = ConvertWatts2PrefixedWatts_String(0.001 * 10 ^ (minMaxHoldValue / 10), DISPLSAY_RESOLUTION.Digits_3)
                End Select
            End If
            Me.Refresh()
        ElseIf snsrMode = SENSOR_MODES.TRACE Then
            ' Trace mode needs a noise range; a missing or non-positive one is set to 10 dB in the
            ' shared state.
            If _snsrState.Pk2PkSignalNoise <= 0 Then
                _snsrState.Pk2PkSignalNoise = 10
            End If
            _trace = GenerateSimulatedTrace(_traceLength, _snsrState.SimulatedPower, _snsrState.Pk2PkSignalNoise)
            ' Opens the trace window on demand; its closing event clears frmTrace and returns to
            ' normal mode, so the next trace opens a new one.
            If IsNothing(frmTrace) Then
                frmTrace = New frmTrace
                frmTrace.MdiParent = frmMain
                frmTrace.Show()
            End If
            If Not IsNothing(frmTrace) Then
                frmTrace.SetTrace(_trace, _traceStart_sec, _traceWidth_sec)
            End If

            localTick = tsTickler.Tag + 1

            If (localTick > tickleCharacters.GetUpperBound(0)) Then
                localTick = tickleCharacters.GetLowerBound(0)
            End If

            tsTickler.Text = tickleCharacters(tsTickler.Tag)

            tsTickler.Tag = localTick.ToString

            Me.Refresh()
        End If
    End Sub
    Private Sub tmrMeasGen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSimGen.Tick
        MakeASingleMeasurement()
    End Sub

    ''' <summary>
    ''' Shared handler for the hold context menu; Off toggles, Max and Min are mutually exclusive,
    ''' and every click, including Reset, clears the label and the held value.
    ''' </summary>
    Private Sub ctxMaxMinReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMaxHold.Click, ctxMinHold.Click, ctxReset.Click, ctxOff.Click, ctxMaxMinReset.Click
        If (sender Is ctxOff) Then
            ctxOff.Checked = Not ctxOff.Checked
        ElseIf (sender Is ctxMaxHold) Then
            ctxMinHold.Checked = False
            ctxMaxHold.Checked = True
        ElseIf (sender Is ctxMinHold) Then
            ctxMinHold.Checked = True
            ctxMaxHold.Checked = False
        ElseIf (sender Is ctxMaxMinReset) Then
            minMaxHoldValue = Double.NaN
        End If
        lblMinMaxHold.Text = Nothing
        minMaxHoldValue = Double.NaN
    End Sub

    ''' <summary>
    ''' Latency menu: checks only the clicked item and uses its Tag as the timer interval in
    ''' milliseconds.
    ''' </summary>
    Private Sub MsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsToolStripMenuItem.Click, mnuSlowest.Click, mnuVerySlow.Click, mnuSlow.Click, mnuMediumSlow.Click, mnuMedium.Click, mnuMediumFast.Click, mnuFast.Click, mnuVeryFast.Click, mnuFastest.Click
        Dim snd As System.Windows.Forms.ToolStripMenuItem
        Dim itm As System.Windows.Forms.ToolStripMenuItem

        snd = CType(sender, System.Windows.Forms.ToolStripMenuItem)
        For Each itm In Me.mnuLatency.DropDownItems
            itm.Checked = False
        Next
        snd.Checked = True
        tmrSimGen.Interval = snd.Tag
    End Sub

#Region "InterfaceMembers"

    Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect

    ''' <summary>
    ''' Tree node describing this sensor, exposed to sinks through the interface.
    ''' </summary>
    Public ReadOnly Property Identity() As System.Windows.Forms.TreeNode Implements IMeasurementSource.Identity
        Get
            Identity = SensorIdentity
        End Get
    End Property

    Public ReadOnly Property Idx() As Integer Implements IMeasurementSource.Idx
        Get
            Idx = devIdx
        End Get
    End Property

    Public Event NewData(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewData
    Public Event NewOffset(ByVal source As IMeasurementSource, ByVal value As Double) Implements IMeasurementSource.NewOffset
    ''' <summary>
    ''' Combines duty-cycle and gain offsets in dB and raises NewOffset only when the total differs
    ''' from the last one raised (starting from 0) or a new sink was just opened; a zero or negative
    ''' duty cycle adds nothing.
    ''' </summary>
    Friend Sub UpdateOffsets()
        Dim offset As Double
        Static _offset As Double = 0

        offset = 0
        If _snsrState.DutyCycleState Then
            If (_snsrState.DutyCycle > 0) Then
                offset = 10 * Math.Log10(100 / _snsrState.DutyCycle)
            End If
        End If
        If _snsrState.Gain2CorrectionState Then
            offset += _snsrState.Gain2Correction
        End If

        If (offset <> _offset) Or (_newMeasurementSink) Then
            _offset = offset
            RaiseEvent NewOffset(Me, _offset)
            _newMeasurementSink = False
        End If
    End Sub

    Public ReadOnly Property Path() As String Implements IMeasurementSource.Path
        Get
            Return devPath
        End Get
    End Property
    Public ReadOnly Property SN() As String Implements IMeasurementSource.SN
        Get
            SN = devSN
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Opens a meter window fed by this sensor and flags the new sink so the next UpdateOffsets
    ''' sends the current offset.
    ''' </summary>
    Private Sub MeterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeterToolStripMenuItem.Click
        Dim frm As frmMeter

        frm = New frmMeter()

        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation

        frm.Show()
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowStripChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StripChartToolStripMenuItem.Click
        Dim frm As frmStripChart

        frm = New frmStripChart()

        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    Private Sub mnuShowLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoggerToolStripMenuItem.Click
        Dim frm As frmLogger

        frm = New frmLogger()

        frm.MdiParent = frmMain
        frm.AddSource(Me)
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    ''' <summary>
    ''' Opens a measurement window without adding this sensor as a source, but still flags a new
    ''' sink.
    ''' </summary>
    Private Sub MeasurementToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeasurementToolStripMenuItem1.Click
        Dim frm As frmMeasurement

        frm = New frmMeasurement()

        frm.MdiParent = frmMain
        frm.StartPosition = FormStartPosition.WindowsDefaultLocation
        frm.Show()
        _newMeasurementSink = True
    End Sub

    ''' <summary>
    ''' Lets the user connect to or disconnect from open sink windows; a window whose title contains
    ''' this serial is treated as already connected and offered pre-selected.
    ''' </summary>
    Private Sub ExistingWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExistingWindowToolStripMenuItem.Click
        Dim canShowForm As Boolean = False
        Dim selectForm As dlgSelectMeasurementSinks


        selectForm = New dlgSelectMeasurementSinks()
        Dim frmPl As Form

        For Each frmPl In frmMain.MdiChildren
            ' Sensor windows and meters are never offered, and a strip chart is offered only when
            ' it has a free source slot for this serial.
            If (Not (TypeOf frmPl Is frmSensor) And Not (TypeOf frmPl Is frmSimSensor)) Then
                If (TypeOf frmPl Is IMeasurementSink And (Not (TypeOf frmPl Is frmMeter))) Then
                    If (TypeOf frmPl Is frmStripChart) Then
                        If CType(frmPl, frmStripChart).DataSourceSlotAvailable(Me.SN) Then
                            canShowForm = True
                            selectForm.AddName(frmPl.Text, frmPl.Text.Contains(Me.SN))
                        End If
                    Else
                        canShowForm = True
                        selectForm.AddName(frmPl.Text, frmPl.Text.Contains(Me.SN))
                    End If
                End If
            End If
        Next frmPl

        ' The dialog is shown only when at least one sink qualified.
        If (canShowForm = True) Then
            Dim selectedNames() As String
            Dim unselectedNames() As String
            Dim newWindow As Form
            Dim measurementSink As IMeasurementSink
            Dim selectedName As String
            Dim oldWindow As Form
            Dim measurementSource As IMeasurementSink
            Dim unselectedName As String


            If (selectForm.ShowDialog() = DialogResult.OK) Then
                ' Get all of the selected forms and connect to them

                selectedNames = selectForm.GetSelectedNames
                If (selectedNames.Count > 0) Then
                    ' Selected windows not yet carrying this serial in their title are given this
                    ' sensor as a source.
                    For Each newWindow In frmMain.MdiChildren
                        If (Not (TypeOf newWindow Is frmSensor)) Then
                            If (Not newWindow.Text.Contains(Me.SN)) Then
                                If (TypeOf newWindow Is IMeasurementSink) Then
                                    measurementSink = newWindow
                                    For Each selectedName In selectedNames
                                        If (selectedName = newWindow.Text) Then
                                            measurementSink.AddSource(Me)
                                        End If
                                    Next selectedName
                                End If
                            End If
                        End If
                    Next newWindow
                End If

                ' get all of the unselected forms and divest measurement source interface
                unselectedNames = selectForm.GetUnselectedNames
                If (unselectedNames.Count > 0) Then
                    ' Unselected windows whose title contains this serial have this sensor
                    ' removed.
                    For Each oldWindow In frmMain.MdiChildren
                        If (Not (TypeOf oldWindow Is frmSensor)) Then
                            If (oldWindow.Text.Contains(Me.SN)) Then
                                If (TypeOf oldWindow Is IMeasurementSink) Then
                                    measurementSource = oldWindow
                                    For Each unselectedName In unselectedNames
                                        If (unselectedName = oldWindow.Text) Then
                                            measurementSource.RemoveSource(Me)
                                        End If
                                    Next unselectedName
                                End If
                            End If
                        End If
                    Next oldWindow
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches between single and continuous measurement; the timer is stopped first and restarted
    ''' only in continuous mode, and cmdMeas is usable only in single mode, which is the flag other
    ''' handlers test before restarting the timer.
    ''' </summary>
    Private Sub mnuContinuousSingle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTSSingle.Click, mnuTSContinuous.Click
        Dim selIdx As Integer = 0

        tmrSimGen.Enabled = False

        mnuTSSingle.Checked = (sender Is mnuTSSingle)
        mnuTSContinuous.Checked = (sender Is mnuTSContinuous)
        cmdMeas.Enabled = (sender Is mnuTSSingle)

        If mnuTSContinuous.Checked Then
            cmdMeas.BackColor = Color.FromKnownColor(KnownColor.Control)
            cmdMeas.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            cmdMeas.Enabled = False
        Else
            cmdMeas.BackColor = Color.Green
            cmdMeas.ForeColor = Color.White
            cmdMeas.Enabled = True
        End If
        CType(Me.MdiParent, frmMain).pg.Refresh()
        tmrSimGen.Enabled = mnuTSContinuous.Checked
    End Sub

    Private Sub cmdMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMeas.Click
        MakeASingleMeasurement()
    End Sub

    ''' <summary>
    ''' Edits the averages count in a dialog with the timer paused; a NaN result leaves the setting
    ''' unchanged and shows an error, and any exception is swallowed.
    ''' </summary>
    Private Sub lblAveragesValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAveragesValue.Click
        Dim rtnAverages As Double
        Dim setAveragesForm As frmSetAverages

        setAveragesForm = New frmSetAverages

        tmrSimGen.Enabled = False

        Try
            setAveragesForm.Averages = _snsrState.Averages

            If (setAveragesForm.ShowDialog = DialogResult.OK) Then
                rtnAverages = setAveragesForm.Averages
                If Not Double.IsNaN(rtnAverages) Then
                    _snsrState.Averages = setAveragesForm.Averages
                    lblAveragesValue.Text = setAveragesForm.Averages.ToString
                Else
                    MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                CType(Me.MdiParent, frmMain).pg.Refresh()
            End If
        Catch ex As Exception
            ' Eat It.
        Finally
            ' Pending window messages are processed before measurements resume, and the timer
            ' restarts only in continuous mode.
            Application.DoEvents()
            If cmdMeas.Enabled = False Then
                tmrSimGen.Enabled = True
            End If
        End Try
    End Sub

    Friend Sub UpdateAverages(ByVal newAvgs As Integer)
        lblAveragesValue.Text = newAvgs
    End Sub

    ''' <summary>
    ''' Edits the frequency in a dialog with the timer paused, then refreshes the property page and
    ''' shows the dialog's formatted frequency.
    ''' </summary>
    Private Sub lblFreqValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFreqValue.Click
        Dim frmSetFrequencyBox As frmSetFrequency

        frmSetFrequencyBox = New frmSetFrequency

        tmrSimGen.Enabled = False

        Try
            frmSetFrequencyBox.Frequency = _snsrState.Frequency
            If (frmSetFrequencyBox.ShowDialog = DialogResult.OK) Then
                _snsrState.Frequency = frmSetFrequencyBox.Frequency
                CType(Me.MdiParent, frmMain).pg.Refresh()
                lblFreqValue.Text = frmSetFrequencyBox.FrequencyString
            End If
        Catch ex As Exception
            ' Eat It.
        Finally
            Application.DoEvents()
            If cmdMeas.Enabled = False Then
                tmrSimGen.Enabled = True
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Uses a frequency dialog instance only to format newFreq for the label; the dialog is not
    ''' shown.
    ''' </summary>
    Friend Sub UpdateFrequency(ByVal newFreq As Double)
        Dim frmSetFrequencyBox As frmSetFrequency

        frmSetFrequencyBox = New frmSetFrequency
        frmSetFrequencyBox.Frequency = newFreq
        lblFreqValue.Text = frmSetFrequencyBox.FrequencyString
    End Sub

    ''' <summary>
    ''' Chooses a new log file; an open log is closed only after the user answers Yes, and logging
    ''' resumes only when Overwrite or Append is chosen.
    ''' </summary>
    Private Sub mnuSendDataToFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSendDataToFile.Click
        ' A Static local in an instance method is kept per window, so the hint is shown once per
        ' sensor window.
        Static ASK_ONCE As Boolean = False            ' one-time init

        tmrSimGen.Enabled = False

        If Not IsNothing(logStream) Then
            If (MessageBox.Show("You are currently logging data to:" + vbCrLf + vbCrLf + _
                                logDataFile + vbCrLf + vbCrLf + _
                                "Do you wish to stop logging to this file and start " + _
                                "logging to a new file?", "Log Data to File", MessageBoxButtons.YesNoCancel) <> DialogResult.Yes) Then
                If (cmdMeas.Enabled = False) Then
                    tmrSimGen.Enabled = True
                End If
                Exit Sub
            End If
            logData = False
            logDataFile = Nothing
            logStream.Close()
            logStream = Nothing

            Me.mnuLogOverwriteEnabled.Checked = False
            Me.mnuLogAppendEnabled.Checked = False
            Me.mnuLogOverwriteEnabled.Enabled = False
            Me.mnuLogAppendEnabled.Enabled = False
        End If

        ' Default name is the dialog Tag plus date and time with separators and spaces replaced by
        ' underscores and milliseconds appended.
        dlgSendDataToFile.FileName = dlgSendDataToFile.Tag.ToString + Now.ToShortDateString.Replace("/", "_").Replace("\", "_").Replace(" ", "_") + _
                                                "__" + Now.ToShortTimeString.Replace(":", "_").Replace(" ", "_") + "_" + Now.Millisecond.ToString + _
                                                ".txt"
        dlgSendDataToFile.Title = "Set Log File Name"

        If (dlgSendDataToFile.ShowDialog = DialogResult.OK) Then
            logData = False
            If Not IsNothing(logStream) Then
                logStream.Close()
                logStream = Nothing
            End If
            logDataFile = dlgSendDataToFile.FileName
            If (ASK_ONCE = False) Then
                ASK_ONCE = True
                MessageBox.Show("To begin logging select ""Log Overwrite"" or ""Log Append"".", "Log Data", MessageBoxButtons.OK)
            End If
            ' Writing is enabled only after a file is chosen, so the Overwrite and Append handlers
            ' can rely on logDataFile being set.
            Me.mnuLogOverwriteEnabled.Enabled = True
            Me.mnuLogAppendEnabled.Enabled = True
        End If
        If (cmdMeas.Enabled = False) Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    Private Sub CurrentLogFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentLogFileToolStripMenuItem.Click
        If (logDataFile = Nothing) Then
            MessageBox.Show("No file has been set or selected. To log data you must first ""Set Log File..."".", "Log Data File", MessageBoxButtons.OK)
        Else
            MessageBox.Show("File path and name is: " + vbCrLf + vbCrLf + logDataFile, "Log Data File", MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Toggles overwrite logging: if checked, closes the log; otherwise truncates the chosen file,
    ''' writes the header line and restarts numbering at 1, and disables Append while active.
    ''' </summary>
    Private Sub mnuLogOverwriteEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogOverwriteEnabled.Click
        tmrSimGen.Enabled = False

        If mnuLogOverwriteEnabled.Checked = True Then
            logStream.Close()
            logStream = Nothing
            logData = False
            mnuLogAppendEnabled.Enabled = True
            mnuLogOverwriteEnabled.Checked = False
        Else
            logStream = New IO.StreamWriter(logDataFile, False)
            logData = True
            mnuLogAppendEnabled.Enabled = False
            mnuLogOverwriteEnabled.Checked = True
            logDataIndex = 1
            logStream.WriteLine("PMA-12 Log" + vbTab + "1.0")
        End If

        If (cmdMeas.Enabled = False) Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toggles append logging; an empty file gets the header, otherwise the file is scanned and
    ''' numbering continues after the last record found.
    ''' </summary>
    Private Sub mnuLogAppendEnabled_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogAppendEnabled.Click
        Dim baseSearchStr As String
        Dim dataFoundInFile As Boolean
        Dim readStream As IO.StreamReader
        Dim tmpVal As Integer
        Dim localData As String
        Dim words() As String

        tmrSimGen.Enabled = False

        If mnuLogAppendEnabled.Checked = True Then
            logStream.Close()
            logStream = Nothing
            logData = False
            mnuLogOverwriteEnabled.Enabled = True
            mnuLogAppendEnabled.Checked = False
        Else
            logStream = New IO.StreamWriter(logDataFile, True)
            logData = True
            mnuLogOverwriteEnabled.Enabled = False
            mnuLogAppendEnabled.Checked = True

            If logStream.BaseStream.Length = 0 Then
                logStream.WriteLine("PMA-12 Log" + vbTab + "1.0")
            Else
                ' find last rcd number and increment it for next one. give up if there are no vaid rcd numbers
                dataFoundInFile = False
                ' The writer is closed before reading the same file, then reopened for append
                ' after the scan.
                logStream.Close()

                readStream = New IO.StreamReader(logDataFile)

                While (readStream.EndOfStream = False)
                    localData = readStream.ReadLine()
                    If (localData.Trim.Length > 0) Then
                        words = localData.Split(vbTab)
                        ' A record needs at least five tab-separated fields with a numeric first
                        ' field; the last such line wins, so a last index of 0000042 makes the
                        ' next record 43.
                        If (words.GetUpperBound(0) >= 4) Then
                            If (IsNumeric(words(0))) Then
                                tmpVal = CLng(words(0))
                                dataFoundInFile = True
                            End If
                        End If
                    End If
                End While
                If (dataFoundInFile) Then
                    logDataIndex = tmpVal + 1
                End If
                readStream.Close()
                logStream = New IO.StreamWriter(logDataFile, True)
            End If
        End If
        If (cmdMeas.Enabled = False) Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The area the reading is drawn in: the client area less the strips docked at the top and
    ''' bottom (as in frmMeasurement).
    ''' </summary>
    Private Sub CalculateNewDrawingRectangle()
        ' The 2 pixels kept below the text are part of the drawable height subtracted here.
        Dim tmp As Size = Me.ClientSize

        Me.drawingRect = New RectangleF(0, Me.t_DockingOffset, tmp.Width, tmp.Height - Me.t_DockingOffset - Me.b_DockingOffset - 2)
    End Sub

    ''' <summary>
    ''' Stops the simulation timer; ResumeMeasurements restarts it only when in continuous mode.
    ''' </summary>
    Friend Sub PauseMeasurements()
        tmrSimGen.Enabled = False
    End Sub

    Friend Sub ResumeMeasurements()
        If (cmdMeas.Enabled = False) Then
            tmrSimGen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The simulated sensor keeps no error queue, so this always reports none.
    ''' </summary>
    Private Sub cmdErrorMsgs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdErrorMsgs.Click
        MessageBox.Show("Error message queue is empty, no error messages", "Show Error Messages: " + Me.devSN, _
         MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' The size menu.
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOptimizeSize.Click, _
            cmdLockSize.Click, cmdUnlockSize.Click, cmdOptimizeAndLock.Click
        ' Size buttons: Optimize requests a fit and stays resizable, Lock fixes the border, Unlock
        ' makes it resizable, and Optimize-and-lock fits then fixes; the lock and unlock checks
        ' show the resulting state.
        cmdLockSize.Checked = False
        cmdUnlockSize.Checked = False
        If sender Is cmdOptimizeSize Then
            Me.FormBorderStyle = FormBorderStyle.Sizable
            OptimizeSize = True
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            cmdUnlockSize.Checked = True
            Me.Refresh()
        ElseIf sender Is cmdLockSize Then
            Me.FormBorderStyle = FormBorderStyle.Fixed3D
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            cmdLockSize.Checked = True
        ElseIf sender Is cmdUnlockSize Then
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.MinimizeBox = True
            Me.MaximizeBox = True
            Me.Refresh()
            cmdUnlockSize.Checked = True
        ElseIf sender Is cmdOptimizeAndLock Then
            ' The border is made sizable during Refresh so the synchronous paint can resize the
            ' window to fit, and fixed only afterwards.
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            OptimizeSize = True
            Me.Refresh()
            Me.FormBorderStyle = FormBorderStyle.Fixed3D
            cmdLockSize.Checked = True
        End If
    End Sub

    Private Sub DefaultToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultToolStripMenuItem.Click
        ' Unlocks first so the stored default size can be applied, then fits and locks again.
        Me.cmdUnlockSize.PerformClick()
        Me.Size = DEFAULT_SIZE
        Me.cmdOptimizeAndLock.PerformClick()
    End Sub

    Private Sub mnuModeNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModeNormal.Click
        Me.snsrMode = SENSOR_MODES.NML
    End Sub

    ''' <summary>
    ''' Closing the trace window leaves the trace mode; the next trace opens a new one.
    ''' </summary>
    Private Sub frmTrace_TraceWindowClosing(ByVal frm As frmTrace) Handles frmTrace.TraceWindowClosing
        frmTrace = Nothing
        Me.snsrMode = SENSOR_MODES.NML
    End Sub

    Private Sub mnuModeTrace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModeTrace.Click
        Me.snsrMode = SENSOR_MODES.TRACE
    End Sub
End Class
