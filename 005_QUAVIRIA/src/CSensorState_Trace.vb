' Presents a trace-mode sensor's settings in a property grid by forwarding them to another
' CSensorState held in _baseSensorState, so the grid edits the instrument state that the base
' object keeps. Getters read either the base's backing fields or its properties, and most setters
' simply call the matching base property setter. Some setters (units, continuous trigger,
' recorder-out limits and state, UOP recorder enable, cutoff frequency, save/recall, version
' refresh) talk to the sensor themselves. Their usual order is: narrow the parent form's command
' mask, call PrepareToChangeStateInfo, send a command through _snsrComm, call
' RefreshStateAfterPropertyChange and RestartAfterChangeStateInfo, then set the wide mask again.
' The base reference is taken from the parent form at construction and can be swapped later with
' SetBaseSensorState.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Text
Imports System.Threading
Imports System.Threading.Timer

''' <summary>
''' Inherits CSensorState so it can be used wherever a state object is expected, with the grid
''' entries overridden here. Range is declared Shadows rather than Overrides, so a call made through
''' a CSensorState-typed reference reaches the base class's Range and not this one.
''' </summary>
Public Class CSensorState_Trace
    Inherits CSensorState

    ''' <summary>
    ''' Scratch command text shared by several setters. Each one assigns it just before sending, so
    ''' the value left in it between calls carries no meaning.
    ''' </summary>
    Dim cmd As String
    'When working for a Trace sensor, query the baseSensorState
    ' This design is necessary since there are two baseSensorState's
    '  One for EPM trace and another for PMA trace.

    Friend _baseSensorState As CSensorState

    ''' <summary>
    ''' Public mutable fields, not Const, so other code can change these auto-trigger bounds at run
    ''' time without touching this class.
    ''' </summary>
    Public AUTO_TRIGGER_LEVEL_MAX As Single = +20.0F
    Public AUTO_TRIGGER_LEVEL_MIN As Single = -25.0F
    Public AUTO_TRIGGER_LEVEL_DELTA_MIN As Single = 3.0F
    ''' <summary>
    ''' Auto-trigger state belongs to this object and is not forwarded to the base. The level starts
    ''' as NaN and is set back to NaN each time AutoTrigger goes from off to on.
    ''' </summary>
    Dim _autoTrigger As Boolean = False
    Dim _autoTriggerLevel As Single = Single.NaN

    ''' <summary>
    ''' Chooses how the RecorderOutState setter works. True, the default, drives the parent form's
    ''' recorder-out menu items. False sends OUTP:REC:STAT directly and then reads the state back
    ''' from the sensor.
    ''' </summary>
    Public RecorderOutCallBack As Boolean = True


    '*********************************************************
    ' AutoTrigger 


    Const FIRST_REGISTER As Integer = 0
    ''' <summary>
    ''' Register bounds 0 and 9. This is the same range that SaveRecall checks with literal numbers.
    ''' </summary>
    Const LAST_REGISTER As Integer = 9

    'Recorder output constants
    Const RECORDER_OUT_AVG_CUTOFF_MAX = 32.0 'Hz
    ''' <summary>
    ''' Accepted range for ROCutOffFreq: its setter sends nothing for values outside 0.001..32. The
    ''' constant above has no As clause, so it takes the Double type of its literal 32.0.
    ''' </summary>
    Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001 'Hz
    Const RECORDER_OUT_NORM_CUTOFF_MAX = 81.0
    Const RECORDER_OUT_NORM_CUTOFF_MIN = 0.001

    Dim _timeOut_mS As Integer

    <Browsable(False), ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), Category("Basic Unattended Operation"), DefaultValue(""), Bindable(False),
         DesignOnly(False), [ReadOnly](True),
    Description("Inidicate if UOP is in progress" & vbCrLf & vbCrLf & "SICL = UOP:ACT?"),
    DisplayName("UOP In Progress")>
    Overrides Property UOPInProgress() As Boolean
        Get
            ' When this object's _opt_UOP flag is False, the result is False whatever the base
            ' state holds.
            If _opt_UOP = False Then
                Return False
            End If
            Return _baseSensorState.UOPInProgress

        End Get
        Set(value As Boolean)
            ' The write is forwarded whether or not _opt_UOP is set. While the flag is False, a
            ' write can change the base and the getter above still reports False.
            _baseSensorState.UOPInProgress = value
        End Set
    End Property

    <ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Category("Service"), _
        Description("Option string" & vbCrLf & vbCrLf & "SICL = *OPT?"), _
        DisplayName("Options"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        DefaultValue(""), _
        Browsable(False), _
        Bindable(False)> _
    Overrides ReadOnly Property Options() As String
        Get
            ' Reads the base's backing field directly, which skips any logic the base's own
            ' Options getter may apply.
            Return _baseSensorState._options

        End Get

    End Property


    <Category("Application"), _
        Description("Number of displayed digits after the decimal point"), _
        DisplayName("Disp Res"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(DISPLSAY_RESOLUTION.Digits_2), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
   Overrides Property DispRes() As DISPLSAY_RESOLUTION
        Get
            ' Get reads the base's field, while Set goes through the base's property. Any
            ' validation or sensor command for a resolution change therefore lives in the base's
            ' setter, not here.
            Return _baseSensorState._resolution
        End Get
        Set(value As DISPLSAY_RESOLUTION)
            _baseSensorState.DispRes = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Number of averages to take for a measurement. Valid range 1..1024" & vbCrLf & vbCrLf & "SICL = SENS:AVER:COUN value"), _
        DisplayName("Averages per Measurement"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(100), _
        Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor)), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
        Overrides Property Averages() As Integer
        Get
            If _averages < 0 Then Stop
            Return _baseSensorState._averages
        End Get

        Set(value As Integer)
            _baseSensorState.Averages = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Indicates if averageing is enabled or disabled" & vbCrLf & vbCrLf & "SICL = AVER:STAT [0|1]"), _
        DisplayName("Averaging Enabled"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(True), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
        Overrides Property AverageState() As Boolean
        Get
            ' Averaging state, step detect and measurement rate all follow the same split as
            ' DispRes. Each reads the base's backing field and writes through the base's property.
            Return _baseSensorState._averageState

        End Get
        Set(value As Boolean)
            _baseSensorState.AverageState = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Indicates if step detector is enabled during averageing" & vbCrLf & vbCrLf & "SICL = AVER:SDET [0|1]"), _
        DisplayName("Step Detect Enabled"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(True), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property StepDetect() As Boolean
        Get
            Return _baseSensorState._stepDetect
        End Get
        Set(value As Boolean)
            _baseSensorState.StepDetect = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & vbCrLf & vbCrLf & "SICL = MRAT [NORMAL|DOUBLE|FAST]"), _
        DisplayName("Measurement Rate"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(MEASUREMENT_RATE.NORMAL), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property MeasuremntRate As MEASUREMENT_RATE
        Get
            Return _baseSensorState._MRAT

        End Get
        Set(value As MEASUREMENT_RATE)
            _baseSensorState.MeasuremntRate = value
        End Set
    End Property

    <Category("Sense"), _
        Description("The frequency of measurement" & vbCrLf & vbCrLf & "SICL = FREQ value"), _
        DisplayName("Frequency (Hz)"), _
        DesignOnly(False), _
        [ReadOnly](False), _
        Browsable(True), _
        DefaultValue((5.0E+07)), _
        Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor)), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property Frequency() As Double
        Get
            ' One of the entries marked browsable and editable. Both directions go through the
            ' base's Frequency property, so range checks and the FREQ command, if any, happen
            ' there.
            Return _baseSensorState.Frequency
        End Get
        Set(value As Double)
            _baseSensorState.Frequency = value
        End Set
    End Property

    <Category("Sense"), _
        Description("The duty cycle used to calculate correction (1%..99%)." & vbCrLf & vbCrLf & "SICL = CORR:DCYC value"), _
        DisplayName("Duty Cycle %"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property DutyCycle() As Double
        Get
            ' Duty cycle, its on/off state and the gain-2 correction pair below use the base's
            ' properties in both directions, unlike the averaging entries above, which read
            ' fields.
            Return _baseSensorState.DutyCycle
        End Get
        Set(value As Double)
            _baseSensorState.DutyCycle = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & "SICL = CORR:DCYC:STAT [0|1]"), _
        DisplayName("Duty Cycle On/Off"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property DutyCycleState() As Boolean
        Get

            Return _baseSensorState.DutyCycleState
        End Get
        Set(value As Boolean)
            _baseSensorState.DutyCycleState = value
        End Set
    End Property

    <Category("Sense"), _
        Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf & "SICL = CORR:GAIN2 value"), _
        DisplayName("Correction (dB)"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property Gain2Correction() As Double
        Get
            Return _baseSensorState.Gain2Correction

        End Get
        Set(value As Double)
            _baseSensorState.Gain2Correction = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Inidicates if correction (dB) is applied" & vbCrLf & vbCrLf & "SICL = CORR:GAIN2:STAT [0|1]"), _
        DisplayName("Correction (dB) On/Off"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property Gain2CorrectionState() As Boolean
        Get
            Return _baseSensorState.Gain2CorrectionState

        End Get
        Set(value As Boolean)
            _baseSensorState.Gain2CorrectionState = value
        End Set
    End Property

    <Category("Sense"), _
        Description("Selects range 0 = LOW RANGE, 1 = HIGH RANGE or AUTO RANGE"), _
        DisplayName("Range"), _
    DesignOnly(False), _
    [ReadOnly](False), _
    Browsable(True), _
    DefaultValue(SENSOR_RANGE.UPPER_RANGE), _
    ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
    Bindable(False)> _
Shadows Property Range() As SENSOR_RANGE
        Get
            ' Because this property is Shadows, this getter runs only when the object is
            ' referenced as CSensorState_Trace. The value itself always comes from the base's
            ' Range.
            Return _baseSensorState.Range
        End Get
        Set(value As SENSOR_RANGE)
            _baseSensorState.Range = value
        End Set
    End Property

    <Category("Service"), _
        Description("Maximum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MAX?"), _
        DisplayName("Maximum Frequency (Hz)"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(18.0E+09), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
Overrides ReadOnly Property FrequencyMaximum() As Double
        Get
            ' The service limits below are read through the base's properties. This class keeps no
            ' copy of frequency or power limits.
            Return _baseSensorState.FrequencyMaximum()
        End Get
    End Property

    <Category("Service"), _
        Description("Indicates the state of the firmware"), _
        DisplayName("Sensor FW Update"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue("Ok"), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
    Overrides ReadOnly Property SensorFWUpdate() As String
        Get
            ' Uses this object's own _fwVer, not the base's. A missing version (Nothing) reports
            ' "Ok". Otherwise the string is split on dots, and the first three characters of the
            ' third part are read as a number. For example, "1.2.035" gives 35, which is not below
            ' 34, so the result is "Ok". "1.2.020" gives 20, so the result is "Upgrade Available".
            If Not IsNothing(_fwVer) Then
                Dim strVer() As String = _fwVer.Split("."c)
                ' An upper bound below 2 means fewer than three dot-separated parts, for example
                ' "1.2". That counts as needing an upgrade without looking further.
                If strVer.GetUpperBound(0) < 2 Then
                    Return "Upgrade Available"
                ElseIf CInt(strVer(2).Substring(0, 3)) < 34 Then
                    Return "Upgrade Available"
                Else
                    Return "Ok"
                End If
            Else
                Return "Ok"
            End If
        End Get
    End Property

    <Category("Service"), _
    Description("Minimum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MIN?"), _
    DisplayName("Minimum Frequency (Hz)"), _
    DesignOnly(False), _
    [ReadOnly](True), _
    Browsable(False), _
    DefaultValue(True), _
    ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
    Bindable(False)> _
Overrides ReadOnly Property FrequencyMinimum() As Double
        Get
            Return _baseSensorState.FrequencyMinimum()
        End Get
    End Property

    <Category("Service"), _
          Description("Maximum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MAX?"), _
        DisplayName("Maximum Power (dBm)"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(20.0D), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
Overrides ReadOnly Property PowerMaximum() As Double
        Get
            Return _baseSensorState.PowerMaximum()
        End Get
    End Property

    <Category("Service"), _
        Description("Minimum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MIN?"), _
        DisplayName("Minimum Power (dBm)"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(-60.0D), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
Overrides ReadOnly Property PowerMinimum() As Double
        Get
            Return _baseSensorState.PowerMinimum()
        End Get
    End Property

    <Category("Service"), _
        Description("Sensor serial number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:SNUM?"), _
        DisplayName("Serial Number"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(""), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
    Overrides ReadOnly Property SerialNumber() As String
        Get
            Return _baseSensorState.SerialNumber()
        End Get
    End Property


    <Category("Service"), _
          Description("Version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:SYST?"), _
        DisplayName("Firmware Version"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
          DefaultValue(""), _
          ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
          Bindable(False)> _
    Overrides ReadOnly Property FirmwareVersion() As String
        Get
            ' Reports the base's firmware version string, while SensorFWUpdate above judges this
            ' object's own _fwVer.
            Return _baseSensorState.FirmwareVersion
        End Get
    End Property


    <Category("Service"), _
         Description("Processor and FPGA version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:PROC?"), _
        DisplayName("Processor && FPGA Version Info"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(""), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
    Overrides Property OtherVerionInfo() As String
        Get
            ' The getter shows the base's version string, while the setter below works on this
            ' object's copy.
            Return _baseSensorState._HW_FPGAVer
        End Get
        Set(value As String)
            ' Any assignment, whatever its content, only triggers a re-read of the processor and
            ' FPGA version. The assigned value itself is discarded. Writes that arrive while the
            ' page is being refreshed are ignored.
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            ' Clears this object's cached version string, so code reading _HW_FPGAVer on this
            ' object sees Nothing until something fills it again.
            _HW_FPGAVer = Nothing
            ' The parent's command mask is narrowed to the single SERV_VERS_PROC flag around the
            ' refresh. It is widened again at the end of the setter.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_VERS_PROC)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' Sets back the wide mask that every direct setter in this class leaves in place when
            ' it finishes. A new state item needs its flag added to each of these copies.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    <Category("Service"), _
        Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?"), _
        DisplayName("Copy Service Info"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue(""), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
    Overrides Property CopyServiceInfo() As String
        Get
            ' The getter is only a prompt text. Typing an answer into the grid cell triggers the
            ' copy in the setter.
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(value As String)
            ' A Nothing value would throw NullReferenceException at ToUpper, because that call is
            ' outside the Try block.
            Dim sb As New StringBuilder

            ' Any text that contains Y after upper-casing counts as yes, for example "y", "Yes" or
            ' even "okay". Any other text does nothing.
            If value.ToUpper.Trim.Contains("Y") = True Then

                Try
                    ' The report is built from this object's own fields, not the base's. Each
                    ' value is converted with ToString before being appended.
                    sb.AppendLine("Model Number = " & _modelNumber.ToString)
                    sb.AppendLine("Serial Number = " & _serialNumber.ToString)
                    sb.AppendLine("Firmware Version = " & _fwVer.ToString)
                    sb.AppendLine("Processor & FPGA Version Info = " & _HW_FPGAVer.ToString)
                    sb.AppendLine("Maximimum Frequency = " & _frequencyMaximum.ToString)
                    sb.AppendLine("Minimum Frequency = " & _frequencyMinimum.ToString)
                    sb.AppendLine("Maximum Power = " & _powerMaximum.ToString)
                    sb.AppendLine("Minimum Power = " & _powerMinimum.ToString)
                    ' SensorFWUpdate is evaluated at this moment, so the copied line follows the
                    ' same version rule as the grid entry.
                    sb.AppendLine("Sensor FW Update = " & SensorFWUpdate)
                    ' Clipboard calls need an STA thread. Any exception while building the text or
                    ' using the clipboard is swallowed by the empty Catch. A failure before Clear
                    ' leaves the clipboard untouched, and a failure in SetText leaves it empty.
                    Clipboard.Clear()
                    Clipboard.SetText(sb.ToString)

                Catch ex As Exception

                End Try

            End If

        End Set
    End Property

    <Browsable(False), _
        Category("Service"), _
        Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?"), _
        DisplayName("Model Number"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        DefaultValue(""), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE + 1), _
        Bindable(False)> _
Overrides ReadOnly Property ModelNumber() As String
        Get
            ' Model number is read from the base's backing field, like Options.
            Return _baseSensorState._modelNumber

        End Get
    End Property

    <Category("Unit"), _
          Description("Power measurement unuts (dBm or W)" & vbCrLf & vbCrLf & "SCIP = UNIT:POW [DBM|W]"), _
          DisplayName("Units (W or dBm)"), _
          Browsable(True), _
          DesignOnly(False), _
          [ReadOnly](True), _
          DefaultValue(MEAS_UNITS.dBm), _
          ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
          Bindable(False)> _
Overrides Property Units As MEAS_UNITS
        Get
            ' Reads the base's _units, while the setter below stores into this object's own _units
            ' field.
            Return _baseSensorState._units

        End Get
        Set(value As MEAS_UNITS)
            ' Writes that arrive while the parent is re-populating the property page are dropped,
            ' so refilling the grid does not send UNIT:POW again.
            If _refreshingPropertyPage = True Then Exit Property
            ' Here the mask is narrowed to UNIT_POW before PrepareToChangeStateInfo. The
            ' recorder-limit setters narrow it after that call.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.UNIT_POW)
            PrepareToChangeStateInfo()
            _units = value
            ' IIf picks "DBM" when the value is MEAS_UNITS.dBm and "W" for every other value. The
            ' command sent is therefore either "UNIT:POW DBM" or "UNIT:POW W".
            Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
            ' Refresh runs while the narrowed mask is still set. RestartAfterChangeStateInfo then
            ' pairs with the earlier PrepareToChangeStateInfo before the wide mask is put back.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property


    <Category("Trigger"), _
         Description("Inidicates if continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & vbCrLf & vbCrLf & "SICL = INIT:CONT [0|1]"), _
         DisplayName("Continuous Trigger Enabled"), _
         DesignOnly(False), _
         [ReadOnly](False), _
         Browsable(True), _
         DefaultValue(True), _
         ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
         Bindable(False)> _
Overrides Property INT_CONT_TRIG() As Boolean
        Get
            ' Reads the base's _continuousTrigger. The setter writes this object's own
            ' _continuousTrigger field before sending.
            Return _baseSensorState._continuousTrigger

        End Get
        Set(value As Boolean)
            ' Skipped while the property page is being refreshed, so re-displaying the state does
            ' not send INIT:CONT again.
            If _refreshingPropertyPage = True Then Exit Property
            ' The read-back after this change covers trigger source, trigger delay and
            ' INIT_CONT itself.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INIT_CONT)
            PrepareToChangeStateInfo()
            _continuousTrigger = value
            If _continuousTrigger Then
                ' Debug.Print writes only in Debug builds. It echoes the command that is sent a
                ' few lines below.
                Debug.Print("INIT:CONT 1")
            Else
                Debug.Print("INIT:CONT 0")
            End If
            ' IIf returns Object, so the 1 or 0 is boxed and ToString yields "1" or "0". For
            ' example, True sends "INIT:CONT 1" and False sends "INIT:CONT 0".
            Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & (IIf(_continuousTrigger, 1, 0)).ToString)
            ' The read-back happens while only the trigger source, delay and INIT_CONT flags are
            ' selected. After that comes the restart, which pairs with PrepareToChangeStateInfo.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Returns True only for a non-empty string in which every character is 0-9, a-f or A-F. For
    ''' example, "FF" and "1a3" give True, while "" and "0x1F" give False (the latter because of the
    ''' 'x').
    ''' </summary>
    Public Function IsHex(ByVal strInput As String) As Boolean
        Dim lLen As Integer, lCtr As Integer
        IsHex = False
        lLen = Len(strInput)
        ' Len of Nothing is 0 in VB, so both Nothing and "" return False here.
        If lLen <= 0 Then Exit Function
        For lCtr = 1 To lLen
            ' Mid is 1-based, which is why the loop runs from 1 to lLen. The bracket pattern in
            ' Like matches exactly one character, and the first character outside the class exits
            ' with the default False.
            If Not Mid(strInput, lCtr, 1) Like "[0-9a-fA-F]" Then Exit Function
        Next lCtr
        IsHex = True
    End Function

    '**************************************************************************
    ' Trigger Menu 
    '**************************************************************************

    'SICL = TRIG:SOURce [BUS|INT|EXT|HOLD|IMM]
    'SICL = TRIG:SOURce?

    <Browsable(True), Category("Trigger"), _
        Description("Determines the source of the measurement trigger" & vbCrLf & vbCrLf & "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]"), _
        DisplayName("Trigger Source"), _
        DesignOnly(False), _
        [ReadOnly](False), _
       ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False), _
        DefaultValue(TRIGGER_SOURCE.IMMEDIATE)> _
Overrides Property TriggerSource() As TRIGGER_SOURCE

        Get
            ' Trigger source is forwarded both ways. Any TRIG:SOUR command comes from the base's
            ' property, not from this class.
            Return _baseSensorState.TriggerSource
        End Get
        Set(value As TRIGGER_SOURCE)
            _baseSensorState.TriggerSource = value
        End Set
    End Property

    ' ****************************************************
    '  Instance Variables for AutoTrigger
    ' ****************************************************

    <Description("Determines if the trigger level will be set automatically"), _
        DisplayName("Auto Trigger"), _
        DesignOnly(False), _
        [ReadOnly](False), _
        Browsable(True), _
        DefaultValue(TRIGGER_SOURCE.IMMEDIATE), _
        Category("Trigger"), _
        Bindable(False)> _
    Property AutoTrigger() As Boolean
        Get
            Return _autoTrigger
        End Get
        Set(value As Boolean)
            ' Only the off-to-on transition clears the level to NaN. Setting True while already
            ' True keeps the current level, and turning the option off leaves the level as it was.
            ' For example, False then True gives NaN, and True then True leaves the level
            ' unchanged.
            If value = True And _autoTrigger = False Then
                _autoTriggerLevel = Single.NaN
            End If
            _autoTrigger = value
        End Set
    End Property

    '************************************
    'AutoTrigger

    <DisplayName("Trigger Level (dBm)"), _
         Browsable(True), _
         Category("Trigger"), _
         Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & vbCrLf & vbCrLf & "SICL = TRIG:LEV [MIN|MAX|DEF|Value]"), _
         ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
         Bindable(False), _
         DesignOnly(False), _
         [ReadOnly](False)> _
Overrides Property TriggerLevel() As Double
        Get
            ' The level is forwarded without looking at AutoTrigger, _autoTriggerLevel or the
            ' AUTO_TRIGGER_LEVEL bounds.
            Return _baseSensorState.TriggerLevel
        End Get
        Set(value As Double)
            _baseSensorState.TriggerLevel = value
        End Set
    End Property

    <Category("Trigger"), _
        Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & vbCrLf & vbCrLf & "SICL = TRIG:HSYT value"), _
        DisplayName("Hysteresis (dB)"), _
        DesignOnly(False), _
        [ReadOnly](False), _
        Browsable(True), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property TriggerHysteresis() As Single
        Get
            ' Hysteresis is held as Single here, while TriggerLevel and TriggerDelay are Double.
            ' Both directions use the base's property.
            Return _baseSensorState.TriggerHysteresis
        End Get
        Set(value As Single)
            _baseSensorState.TriggerHysteresis = value
        End Set
    End Property

    'SICL = TRIG:DELay value

    <Category("Trigger"), _
         Description("Delay sets the time between a trigger and the beginning of a measurement." _
                    & "Delay is limited to -0.15s to +0.15s." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY value"), _
        DisplayName("Trig Delay (s)"), _
        DesignOnly(False), _
        [ReadOnly](False), _
        Browsable(True), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides Property TriggerDelay() As Double
        Get
            ' Trigger delay is forwarded unchanged. Any limit on its range is applied by the
            ' base's setter, not in this class.
            Return _baseSensorState.TriggerDelay
        End Get
        Set(value As Double)
            _baseSensorState.TriggerDelay = value
        End Set
    End Property

    '*************************************************************************
    ' SYSTEM MENU
    ' SICL = SYSTem:DATE YYYY, MM, DD
    ' SICL = SYSTem:TIME HH, MM, SS
    ' SICL = SYSTem:DATE?
    ' SICL = SYSTem:TIME?
    '*************************************************************************

    '*************************************************************************
    ' Clock

    <Category("System"), _
        Description("Sets the sensor's internal calender to be the same as the PC's clock" & vbCrLf & vbCrLf & "SICL = SYST:DATE YYYY,MM,DD"), _
        DisplayName("Sensor Clock"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(False), _
        DefaultValue("Set"), _
        Editor(GetType(SensorClockPropertyEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Bindable(False)> _
Overrides ReadOnly Property Clock() As String
        Get
            ' Always returns the fixed text "Set", and this class has no setter for it. No
            ' SYST:DATE or SYST:TIME command is sent from this file.
            Return "Set"
        End Get
    End Property

    '**********************************************************************
    'Recorder out  (DAC output)
    '  The recorder outputs the averaged signal to two DACs

    'SICL = OUTPut:RECorder:STATe OFF|ON|0|1
    'SICL = OUTPut:RECorder:STATe?

    'SICL = OUTPut:RECorder:LIMit:LOWer value
    'SICL = OUTPut:RECorder:LIMit:LOWer?
    'SICL = OUTPut:RECorder:LIMit:UPPer value
    'SICL = OUTPut:RECorder:LIMit:UPPer?
    '**********************************************************************

    <DesignOnly(False), _
        [ReadOnly](True), _
        Bindable(False), _
        DefaultValue((-33.0#)), _
    Category("Output"), _
        DisplayName("Recorder Out Lower Limit"), _
        Description("Sets the lower limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:LOW value"), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Browsable(False)> _
Overrides Property RecorderOutLowerLimit() As Double
        Get
            ' Reads the base's field. The setter below stores into this object's own
            ' _recorderOutLowerLimit.
            Return _baseSensorState._recorderOutLowerLimit
        End Get
        Set(value As Double)
            ' Dropped while the property page is being refreshed, so re-displaying the state does
            ' not send the limit again.
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            ' Only the recorder-out lower limit, upper limit and state flags stay selected while
            ' this change is applied.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' When Opt_001 is False, nothing is sent and no refresh happens. The restart and the
            ' wide-mask restore below still run, so the sensor keeps its previous limit.
            If Opt_001 Then
                _recorderOutLowerLimit = value
                ' The lower limit is formatted by Globals.DoubleToSensorString. The upper-limit
                ' setter formats with invariant-culture ToString instead.
                cmd = "OUTP:REC:LIM:LOW " & Globals.DoubleToSensorString(_recorderOutLowerLimit)
                Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If

            ' Runs whether or not Opt_001 was set, so PrepareToChangeStateInfo above is always
            ' paired with a restart.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property

    <DesignOnly(False), _
        [ReadOnly](True), _
        Bindable(False), _
        DefaultValue((20.0#)), _
        Category("Output"), _
        DisplayName("Recorder Out Upper Limit"), _
        Description("Sets the upper limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:UPP value"), _
        ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
        Browsable(False)> _
Overrides Property RecorderOutUpperLimit() As Double
        Get
            Return _baseSensorState._recorderOutUpperLimit
        End Get
        Set(value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            If Opt_001 Then
                _recorderOutUpperLimit = value
                ' InvariantCulture keeps '.' as the decimal separator whatever the PC's regional
                ' settings are. For example, 12.5 is sent as "OUTP:REC:LIM:UPP 12.5" rather than
                ' "12,5".
                cmd = "OUTP:REC:LIM:UPP " & _recorderOutUpperLimit.ToString(CultureInfo.InvariantCulture)
                Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If

            ' Like the lower limit, the restart and mask restore run even when Opt_001 is False
            ' and nothing was sent.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

        End Set
    End Property


    '**************************************************************************

    'SICL = OUTP:REC:STAT [0|1]

    <Category("Output"), _
        DisplayName("Recorder Out State"), _
        Description("Disables (0) or enables (1) recorder out" & vbCrLf & vbCrLf & "SICL = OUTP:REC:STAT [0|1]"), _
    DesignOnly(False), _
    [ReadOnly](True), _
    Browsable(False), _
    DefaultValue(False), _
    ModesAttr(MODE.SENSORCONNECTED + MODE.TRACEMODE), _
    Bindable(False)> _
Overrides Property RecorderOutState() As Boolean
        Get
            ' Reads the base's _recorderOutState. The setter below updates this object's own
            ' field.
            Return _baseSensorState._recorderOutState

        End Get
        Set(value As Boolean)
            ' Writes that arrive while the page is being refreshed are ignored. In that case not
            ' even the grid refresh at the end runs.
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' Opt_001 gates the whole change. Without it, only the restart, the mask restore and
            ' the grid refresh happen.
            If Opt_001 Then
                ' With RecorderOutCallBack True, the requested value is not used at all. The
                ' parent's recorder-out mode item and then its start item are clicked, and their
                ' handlers decide what reaches the sensor.
                If RecorderOutCallBack = True Then
                    _sensorParent.mnuModeRecorderOut.PerformClick()
                    _sensorParent.mnuStartRO.PerformClick()
                Else
                    ' Direct path: the requested state is stored and sent as OUTP:REC:STAT 1 or 0.
                    ' It is then confirmed by querying the sensor below.
                    _recorderOutState = value
                    If _recorderOutState Then
                        cmd = "OUTP:REC:STAT 1"
                        Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    Else 'Enable normal mode
                        cmd = "OUTP:REC:STAT 0"
                        Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        ' DoEvents pumps pending window messages before the parent's flag is
                        ' checked, so handlers queued in the meantime run first. It can also
                        ' re-enter other UI event handlers.
                        Application.DoEvents()
                        ' Normal mode is selected through the parent's menu only when
                        ' cmdROTogglePhysicallyClicked is False. When that flag is True, the menu
                        ' click is skipped.
                        If _sensorParent.cmdROTogglePhysicallyClicked = False Then
                            _sensorParent.mnuModeNormal.PerformClick()
                        End If
                    End If
                    ' Whatever was sent, the stored state is then replaced by the sensor's answer
                    ' to this query, so the field ends up matching what the instrument reports.
                    cmd = "OUTP:REC:STAT?"
                    Dim str As String = New String(" "c, 65535)
                    Dim lSize As Integer = 65535

                    Dim rtnInfo As ReturnStruct = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                    str = rtnInfo.rtnData
                    ' Null characters at either end are trimmed, and then any '1' in the reply
                    ' means on. For example, "1" gives True, while "0" or an empty reply gives
                    ' False.
                    str = str.Trim(vbNullChar)
                    If str.ToUpper.Contains("1") Then
                        _recorderOutState = True
                    Else
                        _recorderOutState = False
                    End If
                End If
            End If

            ' The restart runs on every path past the refresh guard, including when Opt_001 is
            ' False.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                     frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                     frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                      Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                      frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                      frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                        Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                        frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                        frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                        frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' frmMain here is the VB default form instance. Refreshing its grid redraws the
            ' recorder state after the menu clicks or the read-back above.
            frmMain.pg.Refresh()
        End Set
    End Property


    '************************************************************

    'SICL = OUTP:TRIG:STAT [0|1]
    'SICL = OUTP:TRIG:STAT?

    <DesignOnly(False), _
       Bindable(False), _
       [ReadOnly](False), _
       ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
       DisplayName("Trigger Out Enabled"), _
       Category("Output"), _
       Description("Disables (0) or enables (1) trigger out" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:STAT [0:1]"), _
       Browsable(True), _
       DefaultValue(False)> _
Overrides Property TriggerOutState() As Boolean
        Get
            ' Trigger-out state and slope below are plain pass-throughs to the base's properties.
            Return _baseSensorState.TriggerOutState
        End Get
        Set(value As Boolean)
            _baseSensorState.TriggerOutState = value
        End Set
    End Property

    '**********************************

    'SICL = OUTPut:TRIGger:SLOPe [POSitive|NEGative]
    'SICL = OUTPut:TRIGger:SLOPe?


    <DesignOnly(False), _
       [ReadOnly](False), _
       Bindable(False), _
       DefaultValue(False), _
       Category("Output"), _
       Browsable(True), _
       DisplayName("Trigger Out Slope"), _
       Description("Sets the trigger output to positive or negative" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:SLOP [POS:NEG]"), _
       ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE)> _
Overrides Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            Return _baseSensorState.TriggerOutSlope
        End Get
        Set(value As TRIGGER_SLOPE)
            _baseSensorState.TriggerOutSlope = value
        End Set
    End Property

    'MODE PARAMETERS
    '***************************************************************************

    'UOP

    <DesignOnly(False), _
       Bindable(False), _
       [ReadOnly](True), _
       Browsable(False), _
       Category("Basic Unattended Operation"), _
       DefaultValue(False), _
       ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
       DisplayName("UOP Recorder Out State"), _
       Description("Disables (0) or enables (1) recorder output when UOP is started")> _
    Overrides Property UOPRecorderOutEnabled() As Boolean
        Get
            ' Reads the base's _UOCROEn, while the setter stores into this object's own field.
            Return _baseSensorState._UOCROEn
        End Get
        Set(value As Boolean)
            ' Ignored while the page is refreshing, so re-displaying the value does not resend
            ' UOP:BAS:ROEN.
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()

            ' Unlike the other direct setters, this one leaves the parent's command mask as it is.
            ' The refresh below uses whatever mask is current.
            _UOCROEn = value
            ' The command is built from the field set on the line above.
            cmd = IIf(_UOCROEn, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
            Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    '**************************************************************************

    ' Instruction for this property (beyond querying state info)
    ' is handled by an editor.   Instructions associated with saving and recalling
    ' are placed in teh editor.
    ' Standard procesing of property change does not work.

    '    *SAV    Saves the current state into one of the instrument's ten internal memoryregisters.

    '    *RCL Recalls the instrument state stored in a register to the instrument's current operating state.


    'SICL = *SAV <register number>
    'SICL = *RCL<register number>

    <Category("Memory"), _
DefaultValue(False), _
Bindable(False), _
    Editor(GetType(PropertiesEditor_SaveRecall), GetType(System.Drawing.Design.UITypeEditor)), _
        Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & vbCrLf & vbCrLf & "SICL = *SAV [0..9]" & vbCrLf & "SICL = *RCL [0..9]"), _
        DisplayName("Save/Recall State"), _
    DesignOnly(False), _
    [ReadOnly](True), _
    Browsable(False), _
    ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE)> _
Overrides Property SaveRecall() As String
        Get
            ' Fixed button caption. The actual save, recall and naming requests arrive as text
            ' through the setter.
            Return "Click button"

        End Get
        Set(value As String)
            ' Nothing, the empty string and whitespace-only text all leave before anything is
            ' sent. In VB, comparing a String to Nothing with = treats Nothing as "", so the
            ' second test also catches "".
            If IsNothing(value) = True Then
                'Infinite Looping was occuring
                Exit Property
            ElseIf value = Nothing Then
                Exit Property
            ElseIf value.Trim.Length = 0 Then
                Exit Property
            End If
            ' Once past this point, every path ends in ReadSensorState, the label updates,
            ' CheckVersion and resetting the property page object at the bottom.
            PrepareToChangeStateInfo()
            ' Expected input is "RCL,<register>,<name>". Contains is used rather than a prefix
            ' test, so text holding both "RCL," and "SAV," takes this recall branch. For example,
            ' "RCL,3,Bench" names register 3 "Bench" and then sends *RCL 3.
            If value.Contains("RCL,") Then
                Dim lRegister As Integer
                Dim strValue() As String = value.Split(","c)
                ' Exactly three comma-separated parts are required. A name that contains a comma
                ' gives four parts and nothing is sent, but the label updates, refresh and restart
                ' that follow still run.
                If strValue.GetUpperBound(0) = 2 Then  'Name exists
                    ' IsNumeric accepts text such as "2.5", which CInt rounds to 2. The 0..9 test
                    ' then rejects anything outside the register range, so "12" sends nothing.
                    If IsNumeric(strValue(1)) Then
                        lRegister = CInt(strValue(1))
                        If lRegister >= 0 And lRegister <= 9 Then
                            ' The trimmed name is wrapped in double quotes and followed by the
                            ' register number. For example, register 3 named "Bench" produces
                            ' MEM:STAT:DEF "Bench",3, which is sent before the recall.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ & strValue(2).Trim & """" & "," & lRegister.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " & lRegister.ToString)

                        End If

                    End If
                End If
                ' Labels are updated here and again at the end, after ReadSensorState has re-read
                ' the state.
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                ' The wide mask is set both before the refresh and after the restart, so the
                ' read-back following a recall has every state flag selected.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                    frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                    frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                    frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                     Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                     frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                     frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                       Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                       frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                       frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                       frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                 frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                 frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                 frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                  Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                  frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                  frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                    Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                    frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                    frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                    frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)

            ElseIf value.Contains("SAV,") Then
                ' Same "SAV,<register>,<name>" format and checks as the recall branch. For
                ' example, "SAV,0,Default" names register 0 "Default" and then sends *SAV 0.
                Dim lRegister As Integer
                Dim strValue() As String = value.Split(","c)
                Dim s() As String
                s = value.Split(","c)
                If s.GetUpperBound(0) = 2 Then  'Name exists
                    If IsNumeric(s(1)) Then
                        lRegister = CInt(s(1))
                        If lRegister >= 0 And lRegister <= 9 Then
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ & s(2).Trim & """" & "," & lRegister.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " & lRegister.ToString)
                        End If
                    End If
                End If
                ' This branch calls no RefreshStateAfterPropertyChange. The state is read back by
                ' ReadSensorState at the end instead.
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                 frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                 frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                 frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                  Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                  frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                  frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                    Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                    frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                    frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                    frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If
            ' The parent re-reads the sensor state, the labels are redrawn, CheckVersion runs, and
            ' the main form's property page is pointed at this object again so the grid shows the
            ' new values.
            _sensorParent.ReadSensorState()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()
            CheckVersion()
            frmMain.PropertyPageObject = Me
        End Set
    End Property


    '*******************************************************
    '  Recorder Out Low Cutoff Frequency

    ' SICL = OUTP:REC:FC value
    ' SICL = OUTP:REC:FC?

    'SICL = DIAG:POKE <f,1>,<value>

    <[ReadOnly](True), DefaultValue(32.0),
          Bindable(False),
          Category("Output"),
          Browsable(False),
          DisplayName("RO Cutoff Freq (Hz)"),
          DesignOnly(False),
          ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE),
          Description("Recorder out cutoff frequency (0.001Hz to 120.000Hz)")> _
    Overrides Property ROCutOffFreq() As Double
        Get
            ' Reads the base's _recorderOutFC. The setter stores an accepted value into this
            ' object's own field.
            Return _baseSensorState._recorderOutFC
        End Get
        Set(ByVal value As Double)
            ' The recorder-out flags, including OUTP_REC_FC, stay selected while the cutoff change
            ' is applied.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            PrepareToChangeStateInfo()

            ' For example, 10 lies within 0.001..32, so it is stored and poked to the sensor.
            ' Values such as 50 or 0 fall outside, so nothing is sent and the stored value is
            ' unchanged. The refresh, restart and wide-mask restore still run either way.
            If value <= RECORDER_OUT_AVG_CUTOFF_MAX And value >= RECORDER_OUT_AVG_CUTOFF_MIN Then
                _recorderOutFC = value
                ' The cutoff is written with DIAG:POKE f,1 followed by the value, which is
                ' formatted by DoubleToSensorString.
                Me._snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," & DoubleToSensorString(_recorderOutFC))
            End If

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or _
                                 frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
                                 frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                 frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG _
                                  Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or _
                                  frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or _
                                  frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY _
                                      Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                                      frmSensor.ExecStateCmds.UOP_BAS_ROEN Or _
                                      frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    'Some SICL instructions must be enable at start up the command is:
    'SICL ="DIAG:POKE 9606,0,0"      'Start with smoothing off
    'SICL ="DIAG:POKE 9617,0,0"      'Start with smoothing off
    'SICL ="DIAG:POKE 9628,0,0"      'Start with smoothing off
    'SICL ="DIAG:POKE 9639,0,0"      'Start with smoothing off

    'SICL ="DIAG:POKE f,1,32"    'Set ro cutoff frequency 
    'SICL ="DIAG:POKE f,1,0.001"    'Set ro cutoff frequency   

    'SICL = ROutput:CUTOFF?  'INstruction not supported
    'Value returned is in ms
    'Returns a max value of 99.999 seconds (99999.0 ms) max and min 0.1 ms (0.001 seconds)

    ' Insteand SICL will poke the frequency at register 1
    ' d SICL ="DIAG:POKE f,1,<Value>"    
    ' Value is frequency 

    '***********************************************************************************
    '   TimeOut

    <[ReadOnly](False), _
         Bindable(False), _
         Category("Application"), _
         Browsable(True), _
         DisplayName("Time Out (ms)"), _
         DesignOnly(False), _
         ModesAttr(MODE.SENSORCONNECTED + MODE.DIAGMODE), _
         DefaultValue(False),
    Description("Sets maximum measurmeent time or timeout which is an Application setting")> _
     Overrides Property TimeOut_ms() As Integer
        Get
            ' Both directions go to the base's TimeOut_ms. No command is sent from this class.
            Return _baseSensorState.TimeOut_ms
        End Get
        Set(value As Integer)
            _baseSensorState.TimeOut_ms = value
            ' Redraws the grid on the base's parent form so the new value appears. CType throws
            ' InvalidCastException if that form is not a frmMain.
            CType(_baseSensorState.Parent.ParentForm, frmMain).pg.Refresh()

        End Set
    End Property

    '*********************************************************************
    ' TRACE TIME
    <DesignOnly(False), _
        [ReadOnly](False), _
         Bindable(False), _
         Category("Trace"), _
         Browsable(True), _
   Description("Trace sweep time (0.0001 sec to +10.0 sec)"), _
         DisplayName("Trace time (seconds)")> _
Overrides Property TraceTime_sec() As Double
        Get
            ' Trace time is forwarded unchanged. Any range check lives in the base's property.
            Return _baseSensorState.TraceTime_sec

        End Get
        Set(value As Double)
            _baseSensorState.TraceTime_sec = value

        End Set
    End Property


    '*************************************************************************
    '  Trace resolution
    '  Uses Diagnostic subsystem

    <Category("Trace"), _
          Bindable(False), _
    DefaultValue(TRACE_RESOLUTION.LOW_RES_230), _
    Browsable(True), _
    DesignOnly(False), _
    [ReadOnly](False), _
    Description("Trace resolution can be low res (up to 230 points), MRES (up to 1000 points) or XRES (up to 16000 points)"), _
    DisplayName("Trace resolution")> _
Overrides Property TraceResolution() As TRACE_RESOLUTION
        Get

            Return _baseSensorState.TraceResolution
        End Get
        Set(ByVal value As TRACE_RESOLUTION)
            ' Forwarded to the base, after which the grid on the base's parent form is redrawn.
            ' This uses the same frmMain cast as TimeOut_ms, with the same exception if the form
            ' is of another type.
            _baseSensorState.TraceResolution = value
            CType(_baseSensorState.Parent.ParentForm, frmMain).pg.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Replaces the state that every delegating member forwards to, for example to switch between
    ''' the two base states described at the top. There is no null check, so passing Nothing makes
    ''' later delegating calls throw NullReferenceException.
    ''' </summary>
    Public Sub SetBaseSensorState(_snsrState As CSensorState)
        _baseSensorState = _snsrState
    End Sub

    Public Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        ' The base class constructor runs first with the same parent and communication object.
        ' Only after that is the forwarding target assigned.
        MyBase.New(parent, snsr)
        ' Defaults the forwarding target to the parent form's current state object. If
        ' parent._snsrState is still Nothing at this point, the delegating members throw until
        ' SetBaseSensorState supplies a state.
        _baseSensorState = parent._snsrState


    End Sub

End Class
