' Holds the simulated sensor's settings for editing in a property grid and pushes changes to the
' owning form. Each setter that alters the measurement stores the value and raises a pending-reset
' flag, and some also call the parent form to recompute averages, offsets or frequency. The form
' is expected to poll ResetAveraging, which hands out that flag once and clears it, so a burst of
' changes between two polls yields a single reset.
Imports System.ComponentModel
Imports System.Drawing.Design


''' <summary>
''' The parent form must be set through the constructor or Parent before Averages, Frequency,
''' DutyCycle, DutyCycleState, Gain2Correction or Gain2CorrectionState accept a value, since each of
''' them then calls into it.
''' </summary>
Public Class CSimSensorState

#Region "Public Properties"
    ''' <summary>
    ''' Backs both the Parent property and the direct calls in Averages and Frequency, so all of
    ''' them reach the same form.
    ''' </summary>
    Private _parent As frmSimSensor

    '
    ' Display Resolution
    '
    Private _dispRes As DISPLSAY_RESOLUTION = DISPLSAY_RESOLUTION.Digits_2
    <Browsable(True), _
     Category("Simulated"), _
     Description("Number of displayed digits after the decimal point"), _
     Bindable(False), _
     DesignOnly(False), _
     DefaultValue(2), _
     DisplayName("Disp Res")> _
    Public Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return Me._dispRes
        End Get
        Set(ByVal value As DISPLSAY_RESOLUTION)
            ' Unlike the measurement settings, storing a new resolution neither flags an averaging
            ' reset nor notifies the parent form.
            Me._dispRes = value
        End Set
    End Property

    '
    ' Averages
    '
    Private _resetAverging As Boolean = False
    ''' <summary>
    ''' Read-and-clear: returns True once after any flagged change and False on every later call
    ''' until a setter raises the flag again. For example, setting power and then noise before the
    ''' next poll gives one True followed by False.
    ''' </summary>
    Friend Function ResetAveraging() As Boolean
        If Me._resetAverging = True Then
            Me._resetAverging = False
            Return True
        Else
            Return False
        End If
    End Function

    Private _averages As Integer = 10
    <Browsable(True), _
     Category("Simulated"), _
     Description("Number of measurements to averages together to create a final measurement"), _
     Bindable(False), _
     DesignOnly(False), _
     DefaultValue(10), _
     DisplayName("Averages"), _
     Editor(GetType(PropertiesEditor_Averages), GetType(UITypeEditor))> _
    Public Property Averages() As Integer
        Get
            Return Me._averages
        End Get
        Set(ByVal value As Integer)
            ' No range check is made here, so zero or negative counts are stored and passed to the
            ' form's UpdateAverages unchanged.
            Me._averages = value
            Me._resetAverging = True
            _parent.UpdateAverages(Me._averages)
        End Set
    End Property

    '
    ' DutyCycle
    '
    Private _dutyCycle As Double = 1.0F
    <[ReadOnly](False), _
    Category("Simulated"), _
     Bindable(False), _
     Browsable(True), _
     DisplayName("Duty Cycle %"), _
     DefaultValue(1.0), _
     Description("The duty cycle used to calculate correction (1%..99%)." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                 "SICL = CORR:DCYC value"), _
     DesignOnly(False)> _
    Public Property DutyCycle() As Double
        Get
            Return Me._dutyCycle
        End Get
        Set(ByVal value As Double)
            ' Values outside 1 to 99 are dropped silently and the old duty cycle is kept.
            ' Assigning 0 or 100 therefore causes no reset and no offset update.
            If (value >= 1.0 And value <= 99.0) Then
                Me._dutyCycle = value
                Me._resetAverging = True
                ' The form recomputes its offsets from the new state after each accepted change.
                Me.Parent.UpdateOffsets()
            End If
        End Set
    End Property

    '
    ' DutyCycle state
    '
    Private _dutyCycleState As Boolean
    <Bindable(False), _
    Browsable(True), _
     DisplayName("Duty Cycle On/Off"), _
     Description("Inidicates whether duty cycle correction is applied" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                "SICL = CORR:DCYC:STAT [0|1]"), _
     DesignOnly(False), _
     [ReadOnly](False), _
     Category("Simulated")> _
    Public Property DutyCycleState() As Boolean
        Get
            Return Me._dutyCycleState
        End Get
        Set(ByVal value As Boolean)
            ' Every assignment, even one that repeats the current value, flags a reset and makes
            ' the form recompute its offsets.
            Me._dutyCycleState = value
            Me._resetAverging = True
            Me.Parent.UpdateOffsets()
        End Set
    End Property

    '
    ' Gain2 correction
    '
    Private _gain2Corr As Double = 0
    <Browsable(True), _
     Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                 "SICL = CORR:GAIN2 value"), _
     DesignOnly(False), _
     DefaultValue(0.0), _
     Bindable(False), _
     [ReadOnly](False), _
     Category("Simulated"), _
     DisplayName("Correction (dB)")> _
    Public Property Gain2Correction() As Double
        Get
            Return Me._gain2Corr
        End Get
        Set(ByVal value As Double)
            ' The accepted range is -200 to +200 dB inclusive. For example, 150 is stored and
            ' triggers an offset update, while -250 is ignored and triggers no reset.
            If (value >= -200.0 And value <= 200) Then
                Me._gain2Corr = value
                Me._resetAverging = True
                Me.Parent.UpdateOffsets()
            End If
        End Set
    End Property

    '
    ' gain2 correction state
    '
    Private _gain2CorrState As Boolean = False
    <Browsable(True), _
     Description("Inidicates whether correction (dB) is applied" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                   "SICL = CORR:GAIN2:STAT [0|1]"), _
     DefaultValue(False), _
     DesignOnly(False), _
     Bindable(False), _
     [ReadOnly](False), _
     ModesAttr(41), _
     Category("Simulated"), _
     DisplayName("Correction (dB) On/Off")> _
    Public Property Gain2CorrectionState() As Boolean
        Get
            Return Me._gain2CorrState
        End Get
        Set(ByVal value As Boolean)
            Me._gain2CorrState = value
            Me._resetAverging = True
            Me.Parent.UpdateOffsets()
        End Set
    End Property

    '
    ' simulatedPower_dBm
    '
    Private simPower_dBm As Double = -120.0F
    <[ReadOnly](False), _
     Category("Simulated"), _
     DefaultValue(-120.0), _
     Bindable(False), _
     Browsable(True), _
     Description("Average simulated signal power in dBm (-120 to +24"), _
     DesignOnly(False), _
     DisplayName("Signal Power (dBm)")> _
    Public Property SimulatedPower() As Double
        Get
            Return Me.simPower_dBm
        End Get
        Set(ByVal value As Double)
            ' Values outside -120 to +24 dBm are ignored. An accepted value only raises the reset
            ' flag and is not pushed to the form.
            If ((value >= -120.0) And (value <= 24.0)) Then
                Me.simPower_dBm = value
                Me._resetAverging = True
            End If
        End Set
    End Property

    '
    ' signal noise pk2pk
    '
    Dim simSourceNoise_dB As Double = 1.0
    <[ReadOnly](False), _
     DisplayName("Signal peak-to-peak noise (dB)"), _
     Browsable(True), _
     Category("Simulated"), _
     DefaultValue(1.0), _
     DesignOnly(False), _
     Bindable(False), _
     Description("Simulated peak-to-peak noise added to signal power and sensor noise (0.0 - 30.0 dB)")> _
    Public Property Pk2PkSignalNoise() As Double
        Get
            Return Me.simSourceNoise_dB
        End Get
        Set(ByVal value As Double)
            ' Accepts 0 to 30 dB inclusive. Like SimulatedPower, it only flags a reset and makes
            ' no call to the form.
            If ((value >= 0.0) And (value <= 30)) Then
                Me.simSourceNoise_dB = value
                Me._resetAverging = True
            End If
        End Set
    End Property

    '
    ' measurment units
    '
    Private _units As MEAS_UNITS = 0
    <Bindable(False), _
     [ReadOnly](False), _
     ModesAttr(41), _
     DefaultValue(0), _
     DisplayName("Units (W or dBm)"), _
     Category("Simulated"), _
     Browsable(True), _
     Description("Power measurement unuts (dBm or W)"), _
     DesignOnly(False)> _
    Public Property Units() As MEAS_UNITS
        Get
            Return Me._units
        End Get
        Set(ByVal value As MEAS_UNITS)
            ' A change of units is stored without flagging a reset or calling the form.
            Me._units = value
        End Set
    End Property

    '
    ' frequecncy
    '
    Private _frequency As Double = 1000000000
    <Description("The frequency of measurement, no measurement effect in the simulator"), _
     DisplayName("Frequency (Hz)"), _
     DesignOnly(False), _
     DefaultValue(50000000.0), _
     Bindable(False), _
     [ReadOnly](False), _
     ModesAttr(41), _
     Category("Simulated"), _
     Browsable(True), _
     Editor(GetType(PropertiesEditor_Frequency), GetType(UITypeEditor))> _
    Public Property Frequency() As Double
        Get
            Return Me._frequency
        End Get
        Set(ByVal value As Double)
            ' Any value, including zero or a negative one, is stored and forwarded to the form's
            ' UpdateFrequency, and averaging is flagged to restart.
            Me._frequency = value
            Me._resetAverging = True
            _parent.UpdateFrequency(Me._frequency)
        End Set
    End Property

#End Region

    Friend Property Parent() As frmSimSensor
        Get
            Return Me._parent
        End Get
        Set(ByVal Value As frmSimSensor)
            Me._parent = Value
        End Set
    End Property


    ''' <summary>
    ''' The parent given here is the form that the setters call into; it can be replaced later
    ''' through Parent.
    ''' </summary>
    Public Sub New(ByVal parent As frmSimSensor)
       MyBase.new()
        Me._parent = parent
    End Sub
End Class
