' Holds the user-editable settings of a simulated power sensor for a PropertyGrid, with attributes
' supplying each entry's category, label, description and default. Most setters check a range and
' silently drop out-of-range input. The trace settings read and write fields of the owning
' frmSimSensor directly, and the interval is passed straight to that form's tmrSimGen timer.
' Setters that change the measured value raise a private flag, which ResetAveraging reports once
' and then clears. Several of them also push the change to the form through UpdateAverages,
' UpdateOffsets or UpdateFrequency, so the form must be given to the constructor.
Imports System.ComponentModel

Public Class CSimSensorState

    ''' <summary>
    ''' The initial value matches the DefaultValue attribute on DispRes, so the grid shows it as
    ''' unchanged until the user edits it.
    ''' </summary>
    Private _dispRes As DISPLSAY_RESOLUTION = DISPLSAY_RESOLUTION.Digits_2 'Digits_2
    ''' <summary>
    ''' Set by the averages, duty cycle, correction, power, noise and frequency setters when they
    ''' accept a value; only ResetAveraging clears it.
    ''' </summary>
    Private _resetAverging As Boolean = False

    <Description("Number of displayed digits after the decimal point"), _
        Category("Simulated"), _
        DisplayName("Disp Res"), _
        DesignOnly(False), _
        DefaultValue(DISPLSAY_RESOLUTION.Digits_2), _
        Bindable(False), _
        Browsable(True)> _
    Public Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return _dispRes
        End Get
        Set(ByVal value As DISPLSAY_RESOLUTION)
            _dispRes = value
        End Set
    End Property

    ''' <summary>
    ''' Read-and-clear: it returns True once after one or more qualifying changes, then False until
    ''' another such setter runs. For example, setting DutyCycle and then SimulatedPower before a
    ''' call yields a single True, and a second poller of the same instance sees False.
    ''' </summary>
    Friend Function ResetAveraging() As Boolean
        If _resetAverging Then
            _resetAverging = False
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The setter itself accepts any integer and always requests a reset.
    ''' </summary>
    Private _averages As Integer = 10
    <DesignOnly(False), _
        Category("Simulated"), _
        DefaultValue(10), _
        Bindable(False), _
        Description("Number of measurements to averages together to create a final measurement"), _
        Browsable(True), _
        DisplayName("Averages"), _
        Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Averages() As Integer
        Get
            Return _averages
        End Get
        Set(ByVal value As Integer)
            _averages = value
            _resetAverging = True
            ' _parent is set by the constructor; if it is Nothing this setter throws after the
            ' field and flag have already changed.
            _parent.UpdateAverages(_averages)
        End Set
    End Property

    Private _dutyCycle As Double = 1.0#
    <DisplayName("Duty Cycle %"), _
        Browsable(True), _
        DesignOnly(False), _
        Bindable(False), _
        Category("Simulated"), _
        Description("The duty cycle used to calculate correction (1%..99%)." & vbCrLf & vbCrLf & _
                    "SICL = CORR:DCYC value"), _
        DefaultValue(1.0#), _
        [ReadOnly](False)> _
    Public Property DutyCycle() As Double
        Get
            Return _dutyCycle
        End Get
        Set(ByVal value As Double)
            ' Inclusive 1..99. For example, 50 is stored, while 0.5 or 100 is dropped with no
            ' reset flag and no UpdateOffsets call, leaving the previous value.
            If (value >= 1.0 And value <= 99.0) Then
                _dutyCycle = value
                _resetAverging = True
                ' Parent and _parent are the same field; the form recomputes its offsets from the
                ' new state.
                Parent.UpdateOffsets()
            End If
        End Set
    End Property

    Private _dutyCycleState As Boolean
    <DisplayName("Duty Cycle On/Off"), _
        Browsable(True), _
        Category("Simulated"), _
        Description("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & _
        "SICL = CORR:DCYC:STAT [0|1]"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](False)> _
    Public Property DutyCycleState() As Boolean
        Get
            Return _dutyCycleState
        End Get
        Set(ByVal value As Boolean)
            ' Any assignment resets averaging and recomputes offsets, even one that repeats the
            ' current value.
            _dutyCycleState = value
            _resetAverging = True
            Parent.UpdateOffsets()
        End Set
    End Property

    Private _gain2Corr As Double
    <[ReadOnly](False), _
    Bindable(False), _
    DefaultValue(0.0#), _
    Browsable(True), _
    Category("Simulated"), _
    DisplayName("Correction (dB)"), _
    Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf & _
                "SICL = CORR:GAIN2 value"), _
    DesignOnly(False)> _
    Public Property Gain2Correction() As Double
        Get
            Return _gain2Corr
        End Get
        Set(ByVal value As Double)
            ' The accepted range is -200..200 inclusive; outside it the value, the flag and the
            ' offsets are all left as they were.
            If (value >= -200.0 And value <= 200.0) Then
                _gain2Corr = value
                _resetAverging = True
                Parent.UpdateOffsets()
            End If
        End Set
    End Property

    Private _gain2CorrState As Boolean
    <[ReadOnly](False), _
    DefaultValue(False), _
    Description("Inidicates if correction (dB) is applied" & vbCrLf & vbCrLf & _
    "SICL = CORR:GAIN2:STAT [0|1]"), _
        ModesAttr((SENSOR_MODE.NORMAL Or SENSOR_MODE.TRUE_ZERO Or SENSOR_MODE.CAL_FACTOR)), _
    DisplayName("Correction (dB) On/Off"), _
    Browsable(True), _
    Category("Simulated"), _
    DesignOnly(False), _
    Bindable(False)> _
    Public Property Gain2CorrectionState() As Boolean
        Get
            Return _gain2CorrState
        End Get
        Set(ByVal value As Boolean)
            _gain2CorrState = value
            _resetAverging = True
            Parent.UpdateOffsets()
        End Set
    End Property

    <Bindable(False), DesignOnly(False), _
        DefaultValue(-10.0), _
        Description("Simulated trace delay or offset (-10 to +10)"), _
        [ReadOnly](False), DisplayName("Trace delay (seconds)"), _
        Browsable(True), Category("Simulated")> _
    Public Property TraceDelay_sec() As Double
        Get
            ' There is no backing field: the three trace properties read and write the form's
            ' _traceStart_sec, _traceWidth_sec and _traceLength directly, and none of them request
            ' an averaging reset.
            Return Parent._traceStart_sec
        End Get
        Set(ByVal value As Double)
            ' Values outside -10..10 seconds are ignored.
            If (value >= -10 And value <= 10.0) Then Parent._traceStart_sec = value
        End Set
    End Property

    <[ReadOnly](False), DesignOnly(False), Bindable(False), DefaultValue(-10.0), DisplayName("Trace time (seconds)"), Browsable(True), Category("Simulated"), Description("Simulated trace time (0.001 to +10)")> _
    Public Property TraceTime_sec() As Double
        Get
            Return Parent._traceWidth_sec
        End Get
        Set(ByVal value As Double)
            If (value >= 0.001F And value <= 10.0) Then Parent._traceWidth_sec = value
        End Set
    End Property

    <Description("Simulated trace length (230, 1000, 14,000)"), DesignOnly(False), Bindable(False), DefaultValue(-10.0), [ReadOnly](False), DisplayName("Trace size (points)"), Browsable(True), Category("Simulated")> _
    Public Property TraceSize_pixels() As Double
        Get
            Return Parent._traceLength
        End Get
        Set(ByVal value As Double)
            ' Only the exact values 230, 1000 and 14000 are stored; for example, 500 or 1000.5
            ' leaves the current length unchanged.
            If (value = 230 Or value = 1000 Or value = 14000) Then Parent._traceLength = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Single, so a Double assigned through PulseTopPower is narrowed and the getter
    ''' returns the Single-rounded value.
    ''' </summary>
    Private _pulseTopPower_dBm As Single = -10
    <Description("Simulated pulse top power in dBm (-60 to +24)"), DesignOnly(False), Bindable(False), DefaultValue(-10.0), [ReadOnly](False), DisplayName("Pulse top power (dBm)"), Browsable(True), Category("Simulated")> _
    Public Property PulseTopPower() As Double
        Get
            Return _pulseTopPower_dBm
        End Get
        Set(ByVal value As Double)
            ' Pulse settings change neither the reset flag nor the form's offsets.
            If (value >= -60 And value <= 24) Then _pulseTopPower_dBm = value
        End Set
    End Property

    Private _pulseWidth_sec As Single = 0.025
    <Browsable(True), Bindable(False), DefaultValue(0.025), [ReadOnly](False), DisplayName("Pulse width (sec)"), Category("Simulated"), DesignOnly(False), Description("Simulated pulse width in seconds (0.000001 to 10)")> _
    Public Property PulseWidth_sec() As Double
        Get
            Return _pulseWidth_sec
        End Get
        Set(ByVal value As Double)
            If (value >= 0.000001 And value <= 10) Then _pulseWidth_sec = value
        End Set
    End Property

    ''' <summary>
    ''' The owning form; every UpdateX call and every trace or interval pass-through goes through
    ''' this field.
    ''' </summary>
    Private _parent As frmSimSensor

    Private simPower_dBm As Double = -50.0
    <Bindable(False), DefaultValue(-50.0), [ReadOnly](False), DisplayName("Signal Power (dBm)"), Browsable(True), Category("Simulated"), Description("Average simulated signal power in dBm (-90 to +24)"), DesignOnly(False)> _
    Public Property SimulatedPower() As Double
        Get
            Return simPower_dBm
        End Get
        Set(ByVal value As Double)
            ' The range is -90..24 dBm inclusive; an accepted value requests an averaging reset
            ' but, unlike the correction settings, does not call UpdateOffsets.
            If (value >= -90 And value <= 24) Then
                simPower_dBm = value
                _resetAverging = True
            End If
        End Set
    End Property

    Private simSourceNoise_dB As Double = 1.0
    <DisplayName("Signal peak-to-peak noise (dB)"), [ReadOnly](False), Bindable(False), DefaultValue(1.0), Category("Simulated"), DesignOnly(False), Browsable(True), Description("Simulated peak-to-peak noise added to signal power and sensor noise (0.0 - 30.0 dB)")> _
    Public Property Pk2PkSignalNoise() As Double
        Get
            Return simSourceNoise_dB
        End Get
        Set(ByVal value As Double)
            ' The range is 0..30 dB inclusive, so zero noise is accepted.
            If (value >= 0 And value <= 30) Then
                simSourceNoise_dB = value
                _resetAverging = True
            End If
        End Set
    End Property

    Private _units As MEAS_UNITS = MEAS_UNITS.dBm
    <Category("Simulated"), DefaultValue(MEAS_UNITS.dBm), [ReadOnly](False), ModesAttr((SENSOR_MODE.NORMAL Or SENSOR_MODE.TRUE_ZERO Or SENSOR_MODE.CAL_FACTOR)), Browsable(True), DisplayName("Units (W or dBm)"), Bindable(False), Description("Power measurement unuts (dBm or W)"), DesignOnly(False)> _
    Public Property Units() As MEAS_UNITS
        Get
            Return _units
        End Get
        Set(ByVal value As MEAS_UNITS)
            ' Changing units neither resets averaging nor notifies the form.
            _units = value
        End Set
    End Property

    Private _frequency As Double = 1000000000.0#
    <DesignOnly(False), DisplayName("Frequency (Hz)"), DefaultValue(50000000.0#), Bindable(False), [ReadOnly](False), ModesAttr((SENSOR_MODE.NORMAL Or SENSOR_MODE.TRUE_ZERO Or SENSOR_MODE.CAL_FACTOR)), Browsable(True), Category("Simulated"), Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)), Description("The frequency of measurement, no measurement effect in the simulator")> _
    Public Property Frequency() As Double
        Get
            Return _frequency
        End Get
        Set(ByVal value As Double)
            ' There is no range check; the value is stored, a reset is requested and the form is
            ' told the new frequency.
            _frequency = value
            _resetAverging = True
            _parent.UpdateFrequency(_frequency)
        End Set
    End Property

    <Browsable(True), DefaultValue(100), DisplayName("Interval (ms)"), Category("Simulated")> _
    Public Property MeasurementInterval() As Single
        Get
            ' The interval lives on the form's tmrSimGen timer; this property has no storage of
            ' its own.
            Return _parent.tmrSimGen.Interval
        End Get
        Set(ByVal value As Single)
            _parent.tmrSimGen.Interval = value
        End Set
    End Property

    ''' <summary>
    ''' Re-pointing this to another form sends all later updates and pass-throughs to that form.
    ''' </summary>
    Friend Property Parent() As frmSimSensor
        Get
            Return _parent
        End Get
        Set(ByVal value As frmSimSensor)
            _parent = value
        End Set
    End Property

    ''' <summary>
    ''' The form is required at construction because several setters call into it.
    ''' </summary>
    Public Sub New(ByVal parent As frmSimSensor)
        _parent = parent
    End Sub

End Class
