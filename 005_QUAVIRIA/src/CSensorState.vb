Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Threading
Imports QUAVIRIA.frmSensor
Imports QUAVIRIA.frmSensor.ExecStateCmds
''' <summary>
''' Holds the settings of one sensor for the property grid. Writable properties follow one pattern:
''' return while _refreshingPropertyPage is set, narrow the command mask, pause measurements, store
''' the value and send the command, read the state back, resume, and restore the full mask.
''' </summary>
Public Class CSensorState

    ''allow members to be shared by descendant classes
    '/ * context for current instance of CSensorState
    Protected _snsrComm As C_iWrite_iRead
    ''' <summary>
    ''' The form this state belongs to. Setters call into it to pause and resume measurements,
    ''' narrow and restore the command mask, read the sensor back, and update labels and menu items.
    ''' It must be set before any property is written, either through the constructor or through
    ''' ChildForm.
    ''' </summary>
    Friend _sensorParent As frmSensor 'context

    Friend Const DEFAULT_TIME_OUT_ms As Integer = 10000
    ''' <summary>
    ''' These two defaults are the starting values of _serialNumber and _modelNumber. SerialNumber
    ''' and ModelNumber report them until those fields are assigned, and CopyServiceInfo copies them
    ''' as they stand.
    ''' </summary>
    Friend Const DEFAULT_SERIAL_NUMBER As String = "00C000"
    Friend Const DEFAULT_MODEL_NUMBER As String = "DFLT_LB5900A"
    '/ * end of context for current instance of CSensorState

    '/ * context for all instances of CSensorState
    Friend Opt_001_STR As String = "001"
    ''' <summary>
    ''' These option strings are instance fields, not Shared, so each CSensorState holds its own
    ''' copy.
    ''' </summary>
    Friend Opt_003_STR As String = "003"
    Friend Opt_CW3_STR As String = "CW3"
    Friend Opt_C03_STR As String = "C03"
    Friend Opt_SPI_STR As String = "SPI"
    Friend Opt_UOP_STR As String = "UOP"
    Friend Opt_MIL_STR As String = "MIL"
    Friend Opt_ML2_STR As String = "ML2"
    '/ * end of context for all instances of CSensorState

    ''CAPABILITIES AND INHERENT CHARACTERISTICS
    ''attributes/properties

    ''identification and Config Info:

    Friend _serialNumber As String = DEFAULT_SERIAL_NUMBER
    Friend _modelNumber As String = DEFAULT_MODEL_NUMBER
    ''' <summary>
    ''' Starts as Nothing, so until a version string is stored here VersionValue returns 0,
    ''' SensorFWUpdate reports "Ok" and CheckVersion gives no warning. Choosing the INTERNAL trigger
    ''' source splits this string, so that choice needs it assigned first.
    ''' </summary>
    Friend _fwVer As String = Nothing
    ''' <summary>
    ''' Split on commas when the INTERNAL trigger source is chosen, and copied by CopyServiceInfo.
    ''' The OtherVerionInfo setter sets it back to Nothing before its read-back.
    ''' </summary>
    Friend _HW_FPGAVer As String = Nothing
    ''' <summary>
    ''' Returned as is by Options. The eight _opt_ flags below are separate fields, and nothing in
    ''' this class derives them from this string.
    ''' </summary>
    Friend _options As String = Nothing
    ''' <summary>
    ''' Gates RecorderOutLowerLimit, RecorderOutUpperLimit and RecorderOutState: while it is False
    ''' those setters store nothing and send nothing. Apart from Opt_UOP, Opt_001 is the only option
    ''' property with a setter, so callers can change this flag after construction.
    ''' </summary>
    Friend _opt_001 As Boolean = False
    Friend _opt_003 As Boolean = False
    Friend _opt_CW3 As Boolean = False
    Friend _opt_C03 As Boolean = False
    Friend _opt_SPI As Boolean = False
    ''' <summary>
    ''' Read directly by the UOPInProgress getter and setter. While it is False the getter reports
    ''' False and the setter stores False, whatever was requested.
    ''' </summary>
    Friend _opt_UOP As Boolean = False
    ''' <summary>
    ''' Read through Opt_MIL by ClearUOPMemory, the UOPInProgress setter, UOPRecorderOutEnabled and
    ''' UOPLatency_sec, each of which skips, forces off or refuses its UOP work while this is True.
    ''' </summary>
    Friend _opt_MIL As Boolean = False
    Friend _opt_ML2 As Boolean = False

    ''measurement Config Info:
    Friend _averages As Integer = 100
    ''' <summary>
    ''' Within this class it is written only by the AutoAverage setter, which refuses to set it True
    ''' while _MRAT is FAST.
    ''' </summary>
    Friend _autoAverage As Boolean = False
    Friend _averageState As Boolean = True
    Friend _stepDetect As Boolean = True
    ''' <summary>
    ''' The rate steers other setters. At FAST, Averages and AverageState keep their old values and
    ''' send nothing, and AutoAverage refuses to enable. MeasuremntRate changes the field only when
    ''' the requested rate differs from the stored one.
    ''' </summary>
    Friend _MRAT As MEASUREMENT_RATE = MEASUREMENT_RATE.NORMAL
    ''' <summary>
    ''' 50.0E+6 is 50,000,000 Hz, the same number named in the Frequency property's DefaultValue
    ''' attribute. The grid therefore treats the starting frequency as the default until it changes.
    ''' </summary>
    Friend _frequency As Double = 50.0E+6 '50 MHz
    ''' <summary>
    ''' These four limits are shown through the read-only FrequencyMaximum, FrequencyMinimum,
    ''' PowerMaximum and PowerMinimum properties and copied by CopyServiceInfo. There the two
    ''' frequencies are rounded to whole hertz by CLng before formatting.
    ''' </summary>
    Friend _frequencyMaximum As Double = 18.0E+9
    Friend _frequencyMinimum As Double = 10.0E+6
    Friend _powerMaximum As Double = 20.0
    Friend _powerMinimum As Double = -60.0

    ''correction Info:
    Friend _range As SENSOR_RANGE = SENSOR_RANGE.UPPER_RANGE
    ''' <summary>
    ''' _rangeAuto and _range are written by RangeAuto and Range. Neither of those setters sends a
    ''' command to the sensor.
    ''' </summary>
    Friend _rangeAuto As Boolean = True
    Friend _dutyCycle As Double = 50.0   '<range 1% .. 99%>
    ''' <summary>
    ''' The duty-cycle value and its on/off state are sent separately: DutyCycle sends CORR:DCYC and
    ''' DutyCycleState sends CORR:DCYC:STAT. Both setters mask the same two flags for their
    ''' read-back.
    ''' </summary>
    Friend _dutyCycleState As Boolean = False   'off
    Friend _gain2Corr As Double = 0.0  '<range -100.00dB .. 100.00dB>
    ''' <summary>
    ''' Same split as the duty cycle: Gain2Correction sends the value as CORR:GAIN2, and
    ''' Gain2CorrectionState sends CORR:GAIN2:STAT 1 or 0.
    ''' </summary>
    Friend _gain2CorrState As Boolean = False   'off
    Friend _units As MEAS_UNITS = MEAS_UNITS.dBm  'dBm | Watts


    '/* trigger info
    Friend _continuousTrigger As Boolean = True ' 0=1 measurement then idle, 1 = continuous measurements whenever triggered
    ''' <summary>
    ''' The default source. TriggerSlope compares the current source with EXTERNAL and, when they
    ''' match, goes through IMMEDIATE while the slope is sent, then puts EXTERNAL back.
    ''' </summary>
    Friend _triggerSource As TRIGGER_SOURCE = TRIGGER_SOURCE.IMMEDIATE
    Friend _triggerSlope As TRIGGER_SLOPE = TRIGGER_SLOPE.POSITIVE
    ''' <summary>
    ''' Sent with TRIG:LEV by TriggerLevel. The property's display name gives the unit as dBm.
    ''' </summary>
    Friend _triggerLevel As Double = 0.0
    ''' <summary>
    ''' Held as Double but exposed as Single by TriggerHysteresis. A value stored here directly with
    ''' more precision than a Single can hold is rounded when the grid reads it.
    ''' </summary>
    Friend _triggerHysteresis As Double = 0.0
    ''' <summary>
    ''' Sent by TriggerDelay under the short keyword TRIG:DEL. The attribute text gives a range of
    ''' ±0.15 s, and the setter sends whatever value it receives.
    ''' </summary>
    Friend _triggerDelay As Double = 0.0  'in seconds
    ''' <summary>
    ''' Sent by TriggerDelayAuto as TRIG:DELAY:AUTO 1 or 0. Browsable(False) hides that property
    ''' from the grid.
    ''' </summary>
    Friend _triggerDelayAuto As Boolean = True 'auto = 1 ; manual = 0
    Friend _inputTriggerImpedance As TRIGGER_IMPEDANCE = TRIGGER_IMPEDANCE.HIGH

    '/* Recorder Out specific
    Friend _recorderOutLowerLimit As Double = -33.0
    Friend _recorderOutUpperLimit As Double = +20.0
    ''' <summary>
    ''' After a RecorderOutState write that reaches the sensor, this field holds the reply to
    ''' OUTP:REC:STAT?, not the requested value. That path runs only with option 001 and with
    ''' RecorderOutCallBack False.
    ''' </summary>
    Friend _recorderOutState As Boolean = False


    '/* begin filter frequency support
    '/* recorder state changes
    Friend _recorderOutFC As Double = RECORDER_OUT_AVG_CUTOFF_MAX
    ''' <summary>
    ''' These thresholds are compared with VersionValue (major*100 + minor + edit/100) to choose how
    ''' ROCutOffFreq sends the recorder-out filter.
    ''' </summary>
    Friend Const BEFORE_RO_FILTER_VER As Double = 99.76
    ''' <summary>
    ''' Under VersionValue's formula these three thresholds are versions 0.99.76, 0.99.77 and
    ''' 0.99.79. For example, 0*100 + 99 + 77/100 = 99.77.
    ''' </summary>
    Friend Const INTERIM_RO_FILTER_VER As Double = 99.77
    Friend Const PERMANANT_RO_FILTER_VER As Double = 99.79
    '/* end filter frequency support


    ''system clock
    Friend _date As Date = Now
    ''' <summary>
    ''' _date and _time hold the PC clock at construction; nothing in this class changes them
    ''' afterwards.
    ''' </summary>
    Friend _time As New HHMMSS(Now.Hour, Now.Minute, Now.Second)

    ''Applications
    Friend _resolution As DISPLSAY_RESOLUTION = DISPLSAY_RESOLUTION.Digits_3

    ''trigger out
    Friend _triggerOutState As Boolean
    ''' <summary>
    ''' Starts POSITIVE, the same as _triggerSlope. TriggerOutSlope sends it as OUTP:TRIG:SLOP POS
    ''' or NEG.
    ''' </summary>
    Friend _triggerOutSlope As TRIGGER_SLOPE = TRIGGER_SLOPE.POSITIVE

    ''UOP
    Friend _UOCROEn As Boolean

    ''' <summary>
    ''' Scratch field for command text, shared by the trigger and output setters and set just before
    ''' each send.
    ''' </summary>
    Dim cmd As String

    ''' <summary>
    ''' Raised by the TimeOut_ms setter. Handlers receive the new time-out in milliseconds boxed as
    ''' an Object and must convert it back to Integer to use it as a number.
    ''' </summary>
    Event TimeOutChanged(ByVal _timeOut_mS As Object)
    ''' <summary>
    ''' True while RefreshStateAfterPropertyChange runs. Setters test it and return without sending.
    ''' </summary>
    Friend _refreshingPropertyPage As Boolean = False

    Private _tmrContinuousSaved As Boolean
    Private _tmrrestartContinuosIfRequiredSaved As Boolean

    ''' <summary>
    ''' Returns Nothing if the constructor received Nothing and ChildForm has not been set since.
    ''' </summary>
    Friend Function Parent() As frmSensor
        Return _sensorParent
    End Function

    ''' <summary>
    ''' Turns the part of _fwVer before the first underscore, read as major.minor.edit, into
    ''' major*100 + minor + edit/100. For example, "1.2.34_5" gives 100 + 2 + 0.34 = 102.34. The
    ''' result is 0 for Nothing, for an empty string, for a string without an underscore, or for a
    ''' version with other than three dotted parts. A 0 sorts below every recorder-out filter
    ''' threshold. A part that is not numeric throws from CDbl. Minor and edit must stay below 100
    ''' to keep the order: "1.2.100_x" gives 103, the same as "1.3.0_x".
    ''' </summary>
    Friend ReadOnly Property VersionValue() As Double
        Get
            Dim rtn As Double = 0
            ' Comparing a String with = Nothing is also true for "", so the second test sends the
            ' empty string to 0 as well.
            If IsNothing(_fwVer) Then
            ElseIf _fwVer = Nothing Then
            ElseIf _fwVer.Contains("_") Then
                ' Split keeps only the text before the first underscore, so "1.2.34_5_6" still
                ' reads as "1.2.34" and the rest is ignored.
                Dim ver As String = _fwVer.Split(CChar("_"))(0)
                If ver.Split(CChar(".")).Count = 1 Then
                ElseIf ver.Split(CChar(".")).Count = 2 Then
                ElseIf ver.Split(CChar(".")).Count = 3 Then
                    ' CDbl drops leading zeros, so "1.02.034_x" gives 100 + 2 + 0.34 = 102.34, the
                    ' same value as "1.2.34_x".
                    rtn = CDbl(ver.Split(CChar("."))(0)) * 100
                    rtn = rtn + CDbl(ver.Split(CChar("."))(1))
                    ' The edit part is divided by 100, so "0.99.77_x" gives 0 + 99 + 0.77 = 99.77.
                    ' That equals INTERIM_RO_FILTER_VER and selects the DIAG:POKE path in
                    ' ROCutOffFreq.
                    rtn = rtn + CDbl(ver.Split(CChar("."))(2)) / 100
                End If
            End If
            Return rtn
        End Get
    End Property

    '/* option info

    Friend Property Opt_001() As Boolean
        Get
            Return _opt_001
        End Get
        Set(ByVal Value As Boolean)
            ' Only the field changes; nothing is sent to the sensor. The recorder-out setters read
            ' the new value through this property on their next write.
            _opt_001 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, as are all the option properties except Opt_001 and Opt_UOP. For the others, the
    ''' Friend backing fields are the way to change the flags.
    ''' </summary>
    Friend ReadOnly Property Opt_003() As Boolean
        Get
            Return _opt_003
        End Get
    End Property

    Friend ReadOnly Property Opt_CW3() As Boolean
        Get
            Return _opt_CW3
        End Get
    End Property


    Friend ReadOnly Property Opt_C03() As Boolean
        Get
            Return _opt_C03
        End Get
    End Property

    Friend ReadOnly Property Opt_SPI() As Boolean
        Get
            Return _opt_SPI
        End Get
    End Property

    Friend Property Opt_UOP() As Boolean
        Get
            Return _opt_UOP
        End Get
        Set(ByVal Value As Boolean)
            ' Changing this flag at once changes what the UOPInProgress getter reports, because
            ' that getter tests _opt_UOP each time rather than storing a combined result.
            _opt_UOP = Value
        End Set
    End Property

    Friend ReadOnly Property Opt_MIL() As Boolean
        Get
            Return _opt_MIL
        End Get
    End Property

    Friend ReadOnly Property Opt_ML2() As Boolean
        Get
            Return _opt_ML2
        End Get
    End Property

    ''' <summary>
    ''' Reads the sensor state back, then redraws the grid and the form, with
    ''' _refreshingPropertyPage set. Any setter reached while the flag is set returns at its guard
    ''' instead of sending a command again. The state is read first so the grid and form controls
    ''' show the values just read.
    ''' </summary>
    Protected Sub RefreshStateAfterPropertyChange()
        ' ChildForm must be set before any setter runs, because its MdiParent is read here.
        Dim mainForm As frmMain = CType(Me.ChildForm.MdiParent, frmMain)
        ' VolatileWrite writes the flag straight through, so another thread testing it sees True
        ' as soon as the read-back begins.
        Thread.VolatileWrite(_refreshingPropertyPage, True)
        Try
            ' With no MDI parent the Sub leaves before reading anything. The Finally block still
            ' clears the flag.
            If Not IsNothing(mainForm) Then
                ' ReadSensorState runs under whatever command mask the calling setter left in
                ' place. That is why most setters narrow the mask before this call and restore the
                ' full list afterwards.
                _sensorParent.ReadSensorState()
            Else : Exit Sub
            End If
            ' mainForm is a local and cannot change between the two tests, so this test passes
            ' whenever the first one did.
            If Not IsNothing(mainForm) Then
                mainForm.pg.Refresh()
            Else : Exit Sub
            End If
            ' Me.ChildForm is this same field and was already dereferenced in the first line of
            ' the Sub, so the form is known to exist by the time this test runs.
            If Not IsNothing(_sensorParent) Then
                _sensorParent.UpdateGUIPropertyValues()
            Else : Exit Sub
            End If
        Finally
            ' Runs even when the read or a redraw throws. Without it, a failure would leave every
            ' guarded setter returning early on all later writes.
            Thread.VolatileWrite(_refreshingPropertyPage, False)
        End Try
    End Sub

    ''' <summary>
    ''' True when any PauseMeasurements since the last restart returned True. It is one flag, not a
    ''' count, so a nested PrepareToChangeStateInfo keeps it set and the nested restart resumes
    ''' measurements. This happens, for example, when TriggerSlope sets TriggerSource.
    ''' </summary>
    Private _restartMeasurements As Boolean = False
    ''' <summary>
    ''' Every setter calls this before touching the sensor and RestartAfterChangeStateInfo
    ''' afterwards. Measurements are resumed only if they were running when they were paused.
    ''' </summary>
    Friend Sub PrepareToChangeStateInfo()
        ' Or evaluates both sides, unlike OrElse, so PauseMeasurements is called on every prepare.
        ' If an outer pause returned True and a nested one returns False, True Or False keeps the
        ' flag True.
        _restartMeasurements = _sensorParent.PauseMeasurements() Or _restartMeasurements
    End Sub

    Friend Sub RestartAfterChangeStateInfo()
        If _restartMeasurements Then
            _sensorParent.ResumeMeasurements()
            ' Clearing the flag makes a second restart, without a new pause, do nothing.
            _restartMeasurements = False
        End If
    End Sub
    ''' <summary>
    ''' Setting this swaps the form used by every setter and by RefreshStateAfterPropertyChange,
    ''' which reads the form's MdiParent to find the main form.
    ''' </summary>
    Friend Property ChildForm() As frmSensor
        Get
            Return _sensorParent
        End Get
        Set(ByVal Value As frmSensor)
            _sensorParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Skipped with option MIL. No check for option UOP is made here.
    ''' </summary>
    Friend Sub ClearUOPMemory()
        If Not Me.Opt_MIL Then
            ' Sent directly, unlike the property setters: there is no pause, no mask change and no
            ' refresh, so the grid is not re-read by this call.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT RESET")
        End If
    End Sub


    ''' <summary>
    ''' ReadOnly(True) stops the grid from editing this property, so its setter serves code that
    ''' writes it. The SICL line in the description names a query that this class never sends.
    ''' </summary>
    <Category("Basic Unattended Operation"), _
     DisplayName("UOP In Progress"), _
     Description("Inidicate whether or not UOP is in progress" + vbCrLf + vbCrLf + _
                 "SICL = UOP:ACT?"), _
     ComponentModel.Browsable(True), _
     ComponentModel.Bindable(False), _
     ComponentModel.ReadOnly(True), _
     ComponentModel.DefaultValue(""), _
     ComponentModel.DesignOnly(False), _
     ModesAttr(42)> _
     Public Overridable Property UOPInProgress() As Boolean
        Get
            ' Reports False without option UOP, whatever _UOPInProgress holds.
            If _opt_UOP Then
                Return _UOPInProgress
            End If
            Return False
        End Get

        Set(ByVal Value As Boolean)
            ' Only the field changes; no UOP command is sent. Option MIL, or the absence of option
            ' UOP, forces False.
            If Opt_MIL Then
                _UOPInProgress = False
            ElseIf _opt_UOP Then
                _UOPInProgress = Value
            Else
                _UOPInProgress = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Continuous triggering is switched on first through INT_CONT_TRIG, and then UOP:ACT BAS is
    ''' sent. _UOPInProgress is set directly, bypassing the option checks in the UOPInProgress
    ''' setter.
    ''' </summary>
    Friend Sub StartUOP_SAVE()
        ' The INT_CONT_TRIG setter pauses, sends INIT:CONT 1, refreshes and restarts before it
        ' returns, so measurements are resumed before UOP:ACT BAS goes out. During a refresh its
        ' guard skips all of that.
        Me.INT_CONT_TRIG = True
        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT BAS")
        ' Set after the command is sent. HaltUOP tests this field to decide whether to send
        ' UOP:ACT OFF, and the UOPInProgress getter reports it when option UOP is present.
        _UOPInProgress = True
    End Sub

    ''' <summary>
    ''' Same order as StartUOP_SAVE, but sends UOP:ACT NSAV.
    ''' </summary>
    Friend Sub StartUOP_NOSAVE()
        Me.INT_CONT_TRIG = True
        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT NSAV")
        _UOPInProgress = True
    End Sub

    ''' <summary>
    ''' Shared by StartUOP_SAVE, StartUOP_NOSAVE and HaltUOP as the record of whether UOP was
    ''' started from here. The UOPInProgress setter can also overwrite it.
    ''' </summary>
    Friend _UOPInProgress As Boolean = False


    ''' <summary>
    ''' UOP:ACT OFF is sent only when UOP is recorded as running. The sensor state is read back in
    ''' either case. The sleep blocks the calling thread for one second.
    ''' </summary>
    Friend Sub HaltUOP()
        ' The decision rests on this field alone; the sensor is not asked whether UOP is running
        ' before UOP:ACT OFF is sent or skipped.
        If _UOPInProgress Then
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UOP:ACT OFF")
            _UOPInProgress = False
            System.Threading.Thread.Sleep(1000) 'this ensures that the power meter peak measurement 
            'loop ends befor we re-enables trigger
        End If
        ' This read happens outside RefreshStateAfterPropertyChange, so _refreshingPropertyPage
        ' stays False while it runs, and nothing here pauses measurements first.
        _sensorParent.ReadSensorState()
    End Sub

    '/ * READ-ONLY Sensor properities

    <Category("Service"), _
    Browsable(True), _
    Description("Option string" + vbCrLf + vbCrLf + _
                "SICL = *OPT?"), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property Options() As String
        Get
            Return _options
        End Get
    End Property


    <Category("Application"), _
    DisplayName("Disp Res"), _
    Description("Number of displayed digits after the decimal point"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(DISPLSAY_RESOLUTION.Digits_2), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return _resolution
        End Get
        Set(ByVal Value As DISPLSAY_RESOLUTION)
            If _refreshingPropertyPage Then Return
            ' The mask is 0 while the resolution changes. No instrument command is sent for the
            ' resolution; only the field changes before the refresh.
            _sensorParent.SetCmdMask(0)
            Me.PrepareToChangeStateInfo()
            _resolution = Value
            ' The refresh reads the state and redraws the grid and form while the mask is 0, so
            ' the new resolution appears at once.
            Me.RefreshStateAfterPropertyChange()
            ' The refresh comes before the restart here and in most setters, so the read-back
            ' takes place while measurements are still paused.
            Me.RestartAfterChangeStateInfo()
            ' Restores the full command mask. The same list is repeated at the end of almost every
            ' setter, so a new ExecStateCmds flag has to be added to each copy to be included.
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Averages per Measurement"), _
    Description("Number of averages to take for a measurement. Valid range 1..1024" + vbCrLf + vbCrLf + _
                "SICL = SENS:AVER:COUN value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(100), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.PropertiesEditor_Averages), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable Property Averages() As Integer
        Get
            ' A negative count breaks into the debugger, here and again after every store.
            If _averages < 0 Then
                Debugger.Break()
            End If
            Return _averages
        End Get
        Set(ByVal Value As Integer)
            ''valid range: 1 <= value <= 1024

            If ((Value >= 1) And (Value <= 1024)) Then
                ' Reached only for 1..1024. Other values fall through to Exit Property with
                ' nothing paused or sent.
                Me.PrepareToChangeStateInfo()
                ' At FAST rate the new count is neither stored nor sent; only the refresh and the
                ' label update run.
                If _MRAT = MEASUREMENT_RATE.FAST Then
                    ' Only AVER_COUN is in the mask for this read-back, so the grid can show the
                    ' count the sensor holds rather than the refused Value.
                    _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)
                    Me.RefreshStateAfterPropertyChange()
                    Me.RestartAfterChangeStateInfo()
                    _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
                    ' On this path the label is updated after the full mask is restored. On the
                    ' normal path below it is updated before the mask is restored.
                    _sensorParent.UpdateAveragesLabel()
                    Exit Property
                End If
                _sensorParent.SetCmdMask(ExecStateCmds.AVER_COUN)
                _averages = Value
                If _averages < 0 Then Debugger.Break()
                ' Integer.ToString produces no separators, so a count of 256 sends "SENS:AVER:COUN
                ' 256". The field is set first, so the command text and the field agree.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                       "SENS:AVER:COUN " + _averages.ToString)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()
                _sensorParent.UpdateAveragesLabel()

                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                                Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                                Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                                Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                                Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                                CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                                TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                                OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                                SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

            Else : Exit Property
            End If
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Auto-Averaging Enabled"), _
    Description("Indicates whether automatic averageing is enabled or disabled" + vbCrLf + vbCrLf + _
                "SCIL = AVER:COUN:AUTO [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Friend Property AutoAverage() As Boolean
        Get
            Return _autoAverage
        End Get

        Set(ByVal Value As Boolean)
            ' The empty Then branch does the same job as the Return guards elsewhere: a write
            ' during a refresh does nothing.
            If _refreshingPropertyPage Then
            Else
                Me.PrepareToChangeStateInfo()
                ' The pause comes before the mask change here, and only the averaging and rate
                ' flags are named while the change is made.
                _sensorParent.SetCmdMask(AVER_COUN Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or _
                                        MRAT)
                If Value Then ''enabling from disabled state
                    ' Enabling auto-averaging is refused while the rate is FAST; disabling is
                    ' allowed at any rate. The refusal path sends nothing, resumes measurements
                    ' and restores the full mask.
                    If _MRAT = MEASUREMENT_RATE.FAST Then
                        MessageBox.Show("Before setting enabling auto-averaging, measurement rate (MRATE) must be set to either NORMAL or DOUBLE." + _
                                        ControlChars.CrLf + ControlChars.CrLf + _
                                        "Change measurement rate (MRATE) to NORMAL or DOUBLE and retry", _
                                         "Enabled Auto-Averaging", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.RestartAfterChangeStateInfo()
                        _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                           Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                           Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                           Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                           Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                           CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                           TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                           TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                           OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                           SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
                        ' _autoAverage keeps its old value, and no refresh runs on this path.
                        Exit Property
                    End If
                End If

                ' Writing the saved value back through INT_CONT_TRIG re-sends INIT:CONT with the
                ' state held before the change. That setter also does the refresh, which this
                ' property does not do itself. If _refreshingPropertyPage is set at that point,
                ' the INT_CONT_TRIG guard skips both the command and the refresh.
                Dim continuousTriggerSaved As Boolean = INT_CONT_TRIG
                _autoAverage = Value
                ' IIf returns Object, and ToString on the boxed 1 or 0 gives "1" or "0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                      "AVER:COUN:AUTO " _
                                + IIf(_autoAverage, 1, 0).ToString())
                ' INT_CONT_TRIG sets its own trigger mask before its refresh and restores the full
                ' mask afterwards. The averaging mask set above is therefore replaced before any
                ' read-back happens.
                INT_CONT_TRIG = continuousTriggerSaved
                ' When INT_CONT_TRIG ran, its restart has already resumed measurements and cleared
                ' _restartMeasurements. This call then does nothing unless another pause set the
                ' flag in between.
                Me.RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                  Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                  Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                  Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                  Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                  CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                  TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                  TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                  OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                  SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            End If

        End Set
    End Property


    <Category("Sense"), _
    DisplayName("Averaging Enabled"), _
    Description("Indicates whether averageing is enabled or disabled" + vbCrLf + vbCrLf + _
                "SICL = AVER:STAT [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property AverageState() As Boolean
        Get
            Return _averageState
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(AVER_COUN Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT)
            ' At FAST rate the requested state is dropped and no AVER:STAT is sent; the refresh
            ' still runs.
            If _MRAT = MEASUREMENT_RATE.FAST Then
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            Else
                _averageState = Value
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                       "AVER:STAT " + IIf(_averageState, 1, 0).ToString)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()


                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            End If

        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Step Detect Enabled"), _
    Description("Indicates whether step detector is enabled during averageing" + vbCrLf + vbCrLf + _
                "SICL = AVER:SDET [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property StepDetect() As Boolean
        Get
            Return _stepDetect
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(AVER_COUN Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT)
            ' Unlike Averages and AverageState, step detect is stored and sent at every rate, FAST
            ' included.
            _stepDetect = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET " + IIf(_stepDetect, 1, 0).ToString)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set

    End Property

    <Category("Sense"), _
    DisplayName("Measurement Rate"), _
    Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" + vbCrLf + vbCrLf + _
                "SICL = MRAT [NORMAL|DOUBLE|FAST]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue([MEASUREMENT_RATE].NORMAL), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            Return _MRAT
        End Get

        Set(ByVal Value As MEASUREMENT_RATE)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()

            ' The averaging flags are masked together with MRAT, so the read-back after a rate
            ' change also covers the averaging settings that the FAST checks in other setters
            ' depend on.
            _sensorParent.SetCmdMask(AVER_COUN Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT)

            ' MRAT is sent only when the requested rate differs from the current one. Choosing the
            ' same rate sends nothing but still refreshes.
            Select Case _MRAT
                Case MEASUREMENT_RATE.NORMAL
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            ' Trim removes underscores at both ends of the enum member name, and
                            ' the rest of the name is the MRAT parameter. Renaming a member
                            ' therefore changes the command sent.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                "MRAT " + (_MRAT.ToString.Trim("_"c)))
                        ' NORMAL to FAST. From here on, Averages and AverageState keep their old
                        ' values and AutoAverage refuses to enable until the rate leaves FAST.
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                "MRAT " + (_MRAT.ToString.Trim("_"c)))
                    End Select
                Case MEASUREMENT_RATE.DOUBLE
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                "MRAT " + (_MRAT.ToString.Trim("_"c)))
                        Case MEASUREMENT_RATE.DOUBLE
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                "MRAT " + (_MRAT.ToString.Trim("_"c)))
                    End Select
                ' Leaving FAST for NORMAL or DOUBLE lifts those holds. Nothing that was refused
                ' while at FAST is re-sent here, so those values have to be set again.
                Case MEASUREMENT_RATE.FAST
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                "MRAT " + (_MRAT.ToString.Trim("_"c)))
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                               "MRAT " + (_MRAT.ToString.Trim("_"c)))
                        Case MEASUREMENT_RATE.FAST
                    End Select
            End Select
            ' The read-back uses the averaging-and-rate mask set above, so the new rate and the
            ' averaging state come back together.
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                             Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                             Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                             Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                             Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                             CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                             TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                             TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                             OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                             SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Frequency (Hz)"), _
    Description("The frequency of measurement" + vbCrLf + vbCrLf + _
                "SICL = FREQ value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(50.0E+6), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.PropertiesEditor_Frequency), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable Property Frequency() As Double
        Get
            Return _frequency
        End Get

        Set(ByVal Value As Double)
            _sensorParent.SetCmdMask(FREQ)
            Me.PrepareToChangeStateInfo()
            ' The field takes the requested value before any conversion, so it keeps a fractional
            ' frequency such as 2.5 even though 2 is sent. A value outside Long range, such as
            ' 1E+20, throws OverflowException from CLng after the field is already set.
            _frequency = Value
            ' CLng rounds to the nearest whole hertz with halves going to even: 2.5 Hz is sent as
            ' 2 and 3.5 Hz as 4. The value is stored and sent as given, with no check against
            ' FrequencyMinimum or FrequencyMaximum here.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ " + CLng(Value).ToString())
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            ' Updated last, after the full mask is restored, so the label reflects _frequency as
            ' it stands after the read-back.
            _sensorParent.UpdateFrequencyLabel()
        End Set
    End Property


    <Category("Sense"), _
    DisplayName("Duty Cycle %"), _
    Description("The duty cycle used to calculate correction (1%..99%)." + vbCrLf + vbCrLf + _
                "SICL = CORR:DCYC value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property DutyCycle() As Double
        Get
            Return _dutyCycle
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return

            ' Both duty-cycle flags are masked, so the read-back covers the value and its on/off
            ' state together. DutyCycleState uses the same pair.
            _sensorParent.SetCmdMask(CORR_DCYC Or CORR_DYCC_STAT)

            Me.PrepareToChangeStateInfo()
            ' The 1..99 range is not checked here; the value is stored and sent as given.
            _dutyCycle = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                   "CORR:DCYC " + DoubleToSensorString(_dutyCycle))

            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

        End Set
    End Property


    <Category("Sense"), _
    DisplayName("Duty Cycle On/Off"), _
    Description("Inidicates whether duty cycle correction is applied" + vbCrLf + vbCrLf + _
                "SICL = CORR:DCYC:STAT [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property DutyCycleState() As Boolean
        Get
            Return _dutyCycleState
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(CORR_DCYC Or CORR_DYCC_STAT)
            Me.PrepareToChangeStateInfo()
            _dutyCycleState = Value
            ' IIf picks between the strings "1" and "0" here, so no ToString is needed; the +
            ' joins the String with the Object that IIf returns.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                 "CORR:DCYC:STAT " + IIf(_dutyCycleState, "1", "0"))
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property
    <Category("Sense"), _
    DisplayName("Correction (dB)"), _
    Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." + vbCrLf + vbCrLf + _
                "SICL = CORR:GAIN2 value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.GainCorrection2PropertyEditor), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable Property Gain2Correction() As Double
        Get
            Return _gain2Corr
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return
            ' Only the two gain flags are masked, so the read-back covers the correction value and
            ' its on/off state. Gain2CorrectionState masks the same pair.
            _sensorParent.SetCmdMask(CORR_GAIN2 Or CORR_GAIN2_STAT)
            Me.PrepareToChangeStateInfo()
            ' The -100..100 dB range is not checked here; the value is stored and sent as given.
            _gain2Corr = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                 "CORR:GAIN2 " + _
                                 DoubleToSensorString(_gain2Corr))
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property
    <Category("Sense"), _
    DisplayName("Correction (dB) On/Off"), _
    Description("Inidicates whether correction (dB) is applied" + vbCrLf + vbCrLf + _
                "SICL = CORR:GAIN2:STAT [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property Gain2CorrectionState() As Boolean
        Get
            Return _gain2CorrState
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(CORR_GAIN2 Or CORR_GAIN2_STAT)
            Me.PrepareToChangeStateInfo()
            _gain2CorrState = Value
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                               "CORR:GAIN2:STAT " + IIf(_gain2CorrState, "1", "0"))
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Range"), _
    Description("A range selected (0 = LOW RANGE, 1 = HIGH RANGE) when RangeAuto is false"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(SENSOR_RANGE.UPPER_RANGE), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Friend Property Range() As SENSOR_RANGE
        Get
            Return _range
        End Get

        Set(ByVal Value As SENSOR_RANGE)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(SENS_POW_AC_RANG)
            Me.PrepareToChangeStateInfo()
            ' No command is sent for the range. The field is set and the state is read back with
            ' only SENS_POW_AC_RANG in the mask.
            _range = Value
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("Range Auto Enabled"), _
    Description("Determines whether the measurement range will be selected automatically"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Private Property RangeAuto() As Boolean
        Get
            Return _rangeAuto
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(SENS_POW_AC_RANG_AUTO)
            ' No command is sent. The field is set and the state is read back with only
            ' SENS_POW_AC_RANG_AUTO in the mask.
            _rangeAuto = Value
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

        End Set
    End Property

    <Category("Service"), _
    DisplayName("Maximum Frequency (Hz)"), _
    Description("Maximum calibrated frequency" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:FREQ:MAX?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(18.0E+9), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property FrequencyMaximum() As Double
        Get
            Return _frequencyMaximum
        End Get
    End Property


    ''property indicates the state of the firmware
    <Category("Service"), _
    DisplayName("Sensor FW Update"), _
    Description("Indicates the state of the firmware"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue("Ok"), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property SensorFWUpdate() As String
        Get
            If Not IsNothing(_fwVer) Then
                ' Splits the whole string, suffix included. For example, "1.2.034_ab" gives
                ' "034_ab", whose first three characters, 034, are read as 34 and compared with
                ' 34. With fewer than three dotted parts, including an empty string, an upgrade is
                ' reported. Nothing reports "Ok". A third part shorter than three characters
                ' throws ArgumentOutOfRangeException, and non-digits throw from CInt.
                Dim tmp As String() = _fwVer.Split(CChar("."))
                If tmp.GetUpperBound(0) < 2 Then
                    Return "Upgrade Available"
                End If
                ' For example, 033 reads as 33 and reports "Upgrade Available", while 034 reads as
                ' 34 and reports "Ok".
                If CInt(tmp(2).Substring(0, 3)) < 34 Then
                    Return "Upgrade Available"

                End If
            End If
            Return "Ok"
        End Get
    End Property


    <Category("Service"), _
    DisplayName("Minimum Frequency (Hz)"), _
    Description("Minimum calibrated frequency" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:FREQ:MIN?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property FrequencyMinimum() As Double
        Get
            Return _frequencyMinimum
        End Get
    End Property

    <Category("Service"), _
    DisplayName("Maximum Power (dBm)"), _
    Description("Maximum calibrated power" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:POW:AVER:MAX?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(20.0), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property PowerMaximum() As Double
        Get
            Return _powerMaximum
        End Get
    End Property

    <Category("Service"), _
    DisplayName("Minimum Power (dBm)"), _
    Description("Minimum calibrated power" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:POW:AVER:MIN?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(-60.0), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property PowerMinimum() As Double
        Get
            Return _powerMinimum
        End Get
    End Property

    <Category("Service"), _
    DisplayName("Serial Number"), _
    Description("Sensor serial number" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:SNUM?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
    End Property


    <Category("Service"), _
    DisplayName("Firmware Version"), _
    Description("Version information" + vbCrLf + vbCrLf + _
                "SICL = SERV:VERS:SYST?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property FirmwareVersion() As String
        Get
            Return _fwVer
        End Get
    End Property


    <Category("Service"), _
    DisplayName("Processor && FPGA Version Info"), _
    Description("Processor and FPGA version information" + vbCrLf + vbCrLf + _
                "SICL = SERV:VERS:PROC?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable Property OtherVerionInfo() As String
        Get
            Return _HW_FPGAVer
        End Get
        Set(ByVal Value As String)
            ' The written text is discarded. _HW_FPGAVer is cleared, and only the processor
            ' version is in the mask for the read-back.
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _HW_FPGAVer = Nothing
            _sensorParent.SetCmdMask(SERV_VERS_PROC)
            ' This refresh is the setter's only action; no command is sent, so writing any text
            ' just re-reads the processor version under the narrowed mask.
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property


    <Category("Service"), _
    DisplayName("Model Number"), _
    Description("Sensor model number" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:TYPE?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable ReadOnly Property ModelNumber() As String
        Get
            Return _modelNumber
        End Get
    End Property

    <Category("Service"), _
    DisplayName("Copy Service Info"), _
    Description("Sensor model number" + vbCrLf + vbCrLf + _
                "SICL = SERV:SENS:TYPE?"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(""), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(42)> _
    Public Overridable Property CopyServiceInfo() As String
        Get
            ' The getter returns a fixed prompt for the grid to show. The answer typed over it
            ' arrives as Value in the setter below.
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(ByVal Value As String)
            ' Any text containing Y after upper-casing starts the copy, so "yes", "y" and also
            ' "may" all count. Value must not be Nothing, since ToUpper is called outside the Try.
            If Value.ToUpper.Trim.Contains("Y") Then
                ' The version fields are appended without ToString, so one that is Nothing adds
                ' an empty value. Clipboard calls throw on a thread not in STA mode, and the
                ' Catch swallows that.
                Try
                    Dim cpy As New _
                    System.Text.StringBuilder
                    ' ToString on a field that is Nothing throws NullReferenceException. The Catch
                    ' below swallows it, and nothing reaches the clipboard.
                    cpy.AppendLine("Model Number = " + _modelNumber.ToString())
                    cpy.AppendLine("Serial Number = " + _serialNumber.ToString())
                    cpy.AppendLine("Firmware Version = " + _fwVer)
                    cpy.AppendLine("Processor & FPGA Version Info = " + _HW_FPGAVer)
                    ' CLng rounds the limit to whole hertz before LongToSensorString formats it.
                    ' The default 18.0E+9 is larger than an Integer can hold but fits in a Long.
                    cpy.AppendLine("Maximimum Frequency = " + LongToSensorString(CLng(_frequencyMaximum)))
                    cpy.AppendLine("Minimum Frequency = " + LongToSensorString(CLng(_frequencyMinimum)))
                    cpy.AppendLine("Maximum Power = " + DoubleToSensorString(_powerMaximum))
                    cpy.AppendLine("Minimum Power = " + DoubleToSensorString(_powerMinimum))
                    ' Calls the SensorFWUpdate getter. If a malformed _fwVer makes that getter
                    ' throw, the copy ends in the Catch below.
                    cpy.AppendLine("Sensor FW Update = " + Me.SensorFWUpdate)
                    ' Clear runs before SetText, so if SetText fails the clipboard is left empty
                    ' rather than holding older text.
                    Clipboard.Clear()
                    Clipboard.SetText(cpy.ToString())
                Catch ex As Exception

                End Try


            End If

        End Set
    End Property


    <Category("Unit"), _
    DisplayName("Units (W or dBm)"), _
    Description("Power measurement unuts (dBm or W)" + vbCrLf + vbCrLf + _
                "SCIP = UNIT:POW [DBM|W]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(MEAS_UNITS.dBm), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property Units() As MEAS_UNITS
        Get
            Return _units
        End Get

        Set(ByVal Value As MEAS_UNITS)
            If _refreshingPropertyPage Then Return
            ' Only UNIT_POW is masked, so the read-back after a unit change covers the unit alone.
            _sensorParent.SetCmdMask(UNIT_POW)
            Me.PrepareToChangeStateInfo()
            _units = Value
            ' Any value other than dBm is sent as W.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                "UNIT:POW " + IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

        End Set
    End Property


    ''' <summary>
    ''' ReadOnly(True) keeps the grid from editing this property. StartUOP_SAVE, StartUOP_NOSAVE and
    ''' AutoAverage set it from code.
    ''' </summary>
    <Category("Trigger"), _
    DisplayName("Continuous Trigger Enabled"), _
    Description("Inidicates whether continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." + vbCrLf + vbCrLf + _
                "SICL = INIT:CONT [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property INT_CONT_TRIG() As Boolean
        Get
            Return _continuousTrigger
        End Get

        Set(ByVal Value As Boolean)
            ' During a refresh the guard returns without sending, so callers such as StartUOP_SAVE
            ' and AutoAverage get no INIT:CONT at that time.
            If _refreshingPropertyPage Then Return
            ' INIT_CONT is not among these three flags, so the continuous-trigger state itself is
            ' not named in the mask for this read-back.
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_DELAY Or TRIG_DELAY_AUTO)
            Me.PrepareToChangeStateInfo()
            _continuousTrigger = Value
            If _continuousTrigger Then
                ' Debug.Print is compiled only into DEBUG builds.
                Debug.Print("INIT:CONT 1")
            Else : Debug.Print("INIT:CONT 0")
            End If
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO,
                                  "INIT:CONT " + (IIf((_continuousTrigger), 1, 0)).ToString)


            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Accepts only 0-9 and a-h in either case. "1F" and "1g" pass; "1z" and "" fail. Mid is
    ''' 1-based, so the loop runs from 1 to Len.
    ''' </summary>
    Function IsHex(ByVal strInput As String) As Boolean ''return false if string contains any characters not in 0..9a..h
        ' Len of Nothing is 0, so Nothing also returns False.
        If Len(strInput) <= 0 Then Return False

        Dim i As Integer
        For i = 1 To Len(strInput)
            ' Like follows Option Compare, whose default is Binary. The pattern lists both cases,
            ' so the result is the same under either setting.
            If Not Mid(strInput, i, 1) Like "[0-9a-hA-H]" Then
                Return False
            End If
        Next

        ' Reached only when every character matched; for example, "0aH9" returns True.
        Return True
    End Function

    <Category("Trigger"), _
    DisplayName("Trigger Source"), _
    Description("Determines the source of the measurement trigger" + vbCrLf + vbCrLf + _
                "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue([TRIGGER_SOURCE].IMMEDIATE), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerSource() As TRIGGER_SOURCE
        Get
            Return _triggerSource
        End Get

        Set(ByVal Value As TRIGGER_SOURCE)
            If _refreshingPropertyPage Then Return
            ' Only TRIG_SOUR is in the mask. That is narrower than the seven trigger flags used by
            ' the slope, level, hysteresis, delay and impedance setters.
            _sensorParent.SetCmdMask(TRIG_SOUR)
            Me.PrepareToChangeStateInfo()
            'Note: the following code is to check for software compatablilty
            'everwhere form an earlier version using Trigger Source Internal to the current
            If Value = TRIGGER_SOURCE.INTERNAL Then
                ' Choosing INTERNAL needs both _fwVer and _HW_FPGAVer to be set, since both are
                ' split here. Both validation flags start True, so INTERNAL is stored.
                Dim major_minor_edit As String() = _fwVer.Split(CChar("."c))
                Dim fw_fpga As String() = _HW_FPGAVer.Split(CChar(","c))
                Dim firm_rev_validated As Boolean = True
                Dim fpga_rev_validated As Boolean = True
                If (firm_rev_validated And fpga_rev_validated) Then
                    _triggerSource = Value
                Else
                    MessageBox.Show("Internal trigger not supported by this version of firmware/FPGA. " + _
                                    "Trigger source forced to immediate. Consult the factory for upgrade information.", _
                                    "Set Trigger Source", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    _triggerSource = TRIGGER_SOURCE.IMMEDIATE
                End If
            Else
                ' Any source other than INTERNAL is stored without the version check above.
                _triggerSource = Value
            End If
            ' The stored source picks the command text, which is held in the cmd field until the
            ' send below.
            Select Case _triggerSource
                Case TRIGGER_SOURCE.INTERNAL
                    cmd = "TRIG:SOUR INT"
                Case TRIGGER_SOURCE.EXTERNAL
                    cmd = "TRIG:SOUR EXT"
                Case TRIGGER_SOURCE.IMMEDIATE
                    cmd = "TRIG:SOUR IMM"
            End Select

            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The form is told the new source after the command is sent and before the state is
            ' read back.
            _sensorParent.UpdateTriggerSource(_triggerSource)

            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property


    <Category("Trigger"), _
    DisplayName("Trigger Slope"), _
    Description("If external or internal triggering is enabled, it determines whether the trigger will occur on the positive or negave slope of the triger source" + vbCrLf + vbCrLf + _
                "SICL = TRIG:SLOP [POS|NEG]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(TRIGGER_SLOPE.POSITIVE), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerSlope() As TRIGGER_SLOPE
        Get
            Return _triggerSlope
        End Get

        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Return
            Dim tsc As Integer = -1 '-1 means the trigger source was not changed
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            ' With an EXTERNAL source, the source is switched to IMMEDIATE through the
            ' TriggerSource setter before the slope is sent, and EXTERNAL is put back the same way
            ' afterwards. That setter sends TRIG:SOUR, refreshes and restores the full mask each
            ' time.
            If Me.TriggerSource = TRIGGER_SOURCE.EXTERNAL Then
                ' The EXTERNAL value is kept as an Integer so it can be told apart from the -1
                ' that means no change.
                tsc = Me.TriggerSource
                ' The nested setter sends TRIG:SOUR IMM and calls UpdateTriggerSource before the
                ' slope command below is sent. Its pause adds to the shared flag rather than
                ' replacing it.
                Me.TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            End If

            _triggerSlope = Value
            Select Case _triggerSlope
                Case TRIGGER_SLOPE.NEGATIVE
                    cmd = "TRIG:SLOP NEG"
                Case TRIGGER_SLOPE.POSITIVE
                    cmd = "TRIG:SLOP POS"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            If Not (tsc = -1) Then
                ' CType turns the saved Integer back into TRIGGER_SOURCE.EXTERNAL. The nested
                ' setter then sends TRIG:SOUR EXT and updates the form again.
                Me.TriggerSource = CType(tsc, TRIGGER_SOURCE)
                ' PerformClick raises the Click event of the checked continuous menu item as if
                ' the user had clicked it.
                If (_sensorParent.mnuTSContinuous.Checked) Then
                    _sensorParent.mnuTSContinuous.PerformClick()
                End If
            End If
            ' By this point the nested TriggerSource calls have restored the full mask. So this
            ' refresh runs with the full mask rather than the trigger-only mask set above.
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Trigger"), _
    DisplayName("Trigger Level (dBm)"), _
    Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." + vbCrLf + vbCrLf + _
                "SICL = TRIG:LEV [MIN|MAX|DEF|Value]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerLevel() As Double
        Get
            Return _triggerLevel
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return
            ' All seven trigger flags are masked. The hysteresis, delay, delay-auto and impedance
            ' setters use the same set, so one read-back covers the whole trigger group.
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            _triggerLevel = Value
            ' cmd is the shared scratch field. It is set immediately before the send, so text left
            ' by an earlier setter is not reused.
            cmd = "TRIG:LEV " + DoubleToSensorString(_triggerLevel)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Trigger"), _
    DisplayName("Hysteresis (dB)"), _
    Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." + vbCrLf + vbCrLf + _
                "SICL = TRIG:HSYT value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerHysteresis() As Single
        Get
            ' Narrowed back to Single for the grid.
            Return CSng(_triggerHysteresis)
        End Get

        Set(ByVal Value As Single)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            ' The Single is widened to Double. For example, 0.1 entered becomes 0.100000001490116,
            ' and that is the value formatted for TRIG:HYST.
            _triggerHysteresis = Value
            cmd = "TRIG:HYST " + DoubleToSensorString(_triggerHysteresis)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property


    <Category("Trigger"), _
    DisplayName("Trig Delay Auto"), _
    Description("Enables or disables automatic trigger delay." + vbCrLf + vbCrLf + _
                "SICL = TRIG:DELAY:AUTO [0|1]"), _
    Browsable(False), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerDelayAuto() As Boolean
        Get
            Return _triggerDelayAuto
        End Get

        Set(ByVal Value As Boolean)
            ' Browsable(False) keeps this property out of the grid, so its setter is reached from
            ' code rather than from the grid.
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            _triggerDelayAuto = Value
            cmd = "TRIG:DELAY:AUTO " + IIf(_triggerDelayAuto, "1", "0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                       Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                       Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                       Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                       Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                       CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                       TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                       TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                       OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                       SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

        End Set
    End Property

    <Category("Trigger"), _
    DisplayName("Trig Delay (s)"), _
    Description("Delay sets the time between a trigger and the beginning of a measurement." + _
                "Delay is limited to -0.15s to +0.15s." + vbCrLf + vbCrLf + _
                "SICL = TRIG:DELAY value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerDelay() As Double
        Get
            Return _triggerDelay
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            _triggerDelay = Value
            ' The short keyword TRIG:DEL is used here, while TriggerDelayAuto uses the long
            ' TRIG:DELAY; SCPI accepts either form of a keyword. No ±0.15 s check is made, so the
            ' value is sent as given.
            cmd = "TRIG:DEL " + DoubleToSensorString(_triggerDelay)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("Trigger"), _
    DisplayName("Trigger Impedance"), _
    Description("Sets input trigger impedance to High or Low (50 ohms)." + vbCrLf + vbCrLf + _
                "SICL = INP:TRIG:IMP [HIGH|LOW]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerImpedance() As TRIGGER_IMPEDANCE
        Get
            Return _inputTriggerImpedance
        End Get

        Set(ByVal Value As TRIGGER_IMPEDANCE)
            If _refreshingPropertyPage Then Return
            _sensorParent.SetCmdMask(TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP)
            Me.PrepareToChangeStateInfo()
            _inputTriggerImpedance = Value
            ' The enum member name is sent as it stands; for example, HIGH gives "INP:TRIG:IMP
            ' HIGH". Renaming a member changes the command.
            cmd = "INP:TRIG:IMP " + (_inputTriggerImpedance.ToString())
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                       Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                       Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                       Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                       Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                       CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                       TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                       TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                       OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                       SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    <Category("System"), _
    DisplayName("Sensor Clock"), _
    Description("Sets the sensor's internal calender to be the same as the PC's clock" + _
                vbCrLf + vbCrLf + _
                "SICL = SYST:DATE YYYY,MM,DD"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue("Set"), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.SensorClockPropertyEditor), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable ReadOnly Property Clock() As String
        Get
            ' The getter returns a fixed "Set" and there is no setter, so this property sends
            ' nothing itself. The SYST:DATE command in the description is not sent from this
            ' class.
            Return "Set"
        End Get
    End Property


    <Category("Output"), _
    DisplayName("Recorder Out Lower Limit"), _
    Description("Sets the lower limit of recorder out in dBm" + vbCrLf + vbCrLf + _
                "SICL = OUTP:REC:LIM:LOW value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(-33.0), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property RecorderOutLowerLimit() As Double
        Get
            Return _recorderOutLowerLimit
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(OUTP_REC_LIM_LOW Or OUTP_REC_LIM_UPP Or OUTP_REC_STAT)

            ' Without option 001 the value is dropped, with no command and no refresh.
            ' Measurements are still resumed and the full mask is restored.
            If Opt_001 Then
                _recorderOutLowerLimit = Value
                cmd = "OUTP:REC:LIM:LOW " _
                            + DoubleToSensorString(_recorderOutLowerLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                Me.RefreshStateAfterPropertyChange()
            End If
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                       Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                       Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                       Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                       Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                       CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                       TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                       TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                       OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                       SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property


    <Category("Output"), _
    DisplayName("Recorder Out Upper Limit"), _
    Description("Sets the upper limit of recorder out in dBm" + vbCrLf + vbCrLf + _
                "SICL = OUTP:REC:LIM:UPP value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(20.0), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property RecorderOutUpperLimit() As Double
        Get
            Return _recorderOutUpperLimit
        End Get

        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(OUTP_REC_LIM_LOW Or OUTP_REC_LIM_UPP Or OUTP_REC_STAT)

            ' Without option 001 the value is dropped, with no command and no refresh.
            If Opt_001 Then
                _recorderOutUpperLimit = Value
                cmd = "OUTP:REC:LIM:UPP " _
                           + DoubleToSensorString(_recorderOutUpperLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                Me.RefreshStateAfterPropertyChange()
            End If
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                           Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                           Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                           Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                           Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                           CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                           TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                           TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                           OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                           SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly(True) keeps the grid from editing the recorder-out state, so the setter is reached
    ''' from code.
    ''' </summary>
    <Category("Output"), _
    DisplayName("Recorder Out State"), _
    Description("Disables (0) or enables (1) recorder out" + vbCrLf + vbCrLf + _
                "SICL = OUTP:REC:STAT [0|1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(25)> _
    Public Overridable Property RecorderOutState() As Boolean
        Get
            Return _recorderOutState
        End Get

        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(OUTP_REC_LIM_LOW Or OUTP_REC_LIM_UPP Or OUTP_REC_STAT)

            ' Without option 001 nothing is stored or sent. Measurements are still resumed, the
            ' full mask is restored and the grid is redrawn below.
            If Opt_001 Then
                ' While RecorderOutCallBack is True, which is its initial value, the requested
                ' value is ignored. The recorder-out mode and start menu items are clicked
                ' instead, and nothing is sent from here.
                If Me.RecorderOutCallBack Then
                    ' PerformClick runs each menu handler before returning. Nothing in this setter
                    ' changes RecorderOutCallBack, so later writes take this path again until that
                    ' field is set to False.
                    _sensorParent.mnuModeRecorderOut.PerformClick()
                    _sensorParent.mnuStartRO.PerformClick()
                Else
                    ' Held only until the reply below overwrites it.
                    _recorderOutState = Value
                    If _recorderOutState Then
                        cmd = "OUTP:REC:STAT 1"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    Else
                        cmd = "OUTP:REC:STAT 0"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        ' DoEvents runs queued window messages, clicks included, before
                        ' cmdROTogglePhysicallyClicked is read. Handlers for those messages can
                        ' re-enter this object at this point.
                        System.Windows.Forms.Application.DoEvents()
                        ' When the toggle was not physically clicked, the form is switched back to
                        ' normal mode by clicking mnuModeNormal.
                        If _sensorParent.cmdROTogglePhysicallyClicked = False Then
                            _sensorParent.mnuModeNormal.PerformClick()
                        End If

                    End If

                    ' The stored state comes from the sensor's reply, not from Value. NUL padding
                    ' is trimmed, and any reply containing 1 counts as on, so "1" gives True and
                    ' "0" gives False.
                    cmd = "OUTP:REC:STAT?"
                    Dim rsp As String = New String(" "c, 65535)
                    Dim rsp_length As Integer = 65535
                    Dim returnValue As ReturnStruct = _
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

                    ' The reply is taken from rtnData of the returned structure. The write
                    ' commands above discard their return values.
                    rsp = returnValue.rtnData
                    rsp = rsp.Trim(Chr(0))
                    If rsp.ToUpper.Contains("1") Then _
                       _recorderOutState = True _
                       Else _recorderOutState = False
                End If
            End If
            ' Runs on every path: the menu-click path, the send-and-query path and the path
            ' without option 001.
            Me.RestartAfterChangeStateInfo()

            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                       Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                       Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                       Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                       Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                       CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                       TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                       TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                       OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                       SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            ' The grid is refreshed here on every path, with or without option 001.
            QUAVIRIA.frmMain.pg.Refresh()
        End Set
    End Property

    <Category("Output"), _
    DisplayName("Trigger Out Enabled"), _
    Description("Disables (0) or enables (1) trigger out" + vbCrLf + vbCrLf + _
                "SICL = OUTP:TRIG:STAT [0:1]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerOutState() As Boolean
        Get
            Return _triggerOutState
        End Get

        Set(ByVal Value As Boolean)
            ' This setter and TriggerOutSlope leave the command mask unchanged, so their refresh
            ' uses whichever mask was last set.
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _triggerOutState = Value
            ' IIf returns Object, so assigning it to the String field cmd relies on an implicit
            ' conversion from Object.
            cmd = IIf(_triggerOutState, "OUTP:TRIG:STAT 1", "OUTP:TRIG:STAT 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
        End Set
    End Property

    <Category("Output"), _
    DisplayName("Trigger Out Slope"), _
    Description("Sets the trigger output to positive or negative" + vbCrLf + vbCrLf + _
                "SICL = OUTP:TRIG:SLOP [POS:NEG]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            Return _triggerOutSlope
        End Get

        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _triggerOutSlope = Value
            ' Only POSITIVE maps to POS; any other value sends NEG.
            cmd = IIf(_triggerOutSlope = TRIGGER_SLOPE.POSITIVE, _
                      "OUTP:TRIG:SLOP POS", "OUTP:TRIG:SLOP NEG")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
        End Set
    End Property

    <Category("Basic Unattended Operation"), _
    DisplayName("UOP Recorder Out State"), _
    Description("Disables (0) or enables (1) recorder output when UOP is started"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property UOPRecorderOutEnabled() As Boolean
        Get
            Return _UOCROEn
        End Get

        Set(ByVal Value As Boolean)
            ' The MIL check comes before the _refreshingPropertyPage guard, so the message box
            ' appears on every write while option MIL is set.
            If Opt_MIL Then
                MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Property
            End If
            If _refreshingPropertyPage Then Return
            Me.PrepareToChangeStateInfo()
            _UOCROEn = Value ' we store the state as numeric internally regardless of the data type of the actaul SCPIcommand parameter
            ' Reads back through the getter, which returns the _UOCROEn just stored.
            cmd = IIf(UOPRecorderOutEnabled, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
        End Set
    End Property

    <Category("Memory"), _
    DisplayName("Save/Recall State"), _
    Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" + vbCrLf + vbCrLf + _
                "SICL = *SAV [0..9]" + vbCrLf + _
                "SICL = *RCL [0..9]"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.PropertiesEditor_SaveRecall), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable Property SaveRecall() As String
        Get
            Return "Click button"
        End Get

        Set(ByVal Value As String)
            ' Nothing, empty or blank input returns before anything is paused. The = Nothing test
            ' is also true for "", so it repeats the empty check.
            If IsNothing(Value) Then
                Exit Property
            ElseIf Value = Nothing Then
                Exit Property
            ElseIf Value.Trim.Length = 0 Then
                Exit Property
            Else
                ' Non-empty input is paused here before the action is parsed, so every later path
                ' must restart. The RCL, SAV and Else branches each call
                ' RestartAfterChangeStateInfo.
                Me.PrepareToChangeStateInfo()
            End If
            ' The expected form is "RCL,n,name" or "SAV,n,name": exactly three comma-separated
            ' fields, with n from 0 to 9. The name is trimmed and quoted into MEM:STAT:DEF before
            ' *RCL or *SAV, so the register is named first. For example, "SAV,3,Setup A" sends
            ' MEM:STAT:DEF "Setup A",3 and then *SAV 3. A name containing a comma gives four
            ' fields, and nothing is sent. Contains, not StartsWith, picks the action, and RCL is
            ' tested before SAV.
            If Value.Contains("RCL,") Then
                Dim loc As Integer
                Dim Action As String()
                Action = Value.Split(CChar(","))
                If Action.GetUpperBound(0) = 2 Then
                    If IsNumeric(Action(1)) Then
                        ' CInt rounds halves to even: "3.5" passes IsNumeric and becomes 4, while
                        ' "2.5" becomes 2.
                        loc = CInt(Action(1))
                        ' Numbers outside 0..9, such as 10 or -1, skip both commands, but the
                        ' label updates, the refresh and the read-back below still run.
                        If (loc >= 0) And (loc <= 9) Then
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                  "MEM:STAT:DEF """ + Action(2).Trim() + _
                                                   """," + loc.ToString())
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                  "*RCL " + loc.ToString())
                        End If
                    End If
                End If
                ' These label updates run before the refresh. The same two calls run again at the
                ' end of the setter, after ReadSensorState.
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()

                ' The full mask is set before the refresh so the whole state is read back after
                ' *RCL. Under IEEE 488.2, *RCL restores a saved instrument state, so any setting
                ' may have changed.
                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                        Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                        Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                        Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                        Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                        CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                        TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                        TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                        OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                        SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()

                _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                            Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                            Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                            Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                            Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                            CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                            TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                            TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                            OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                            SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

            ElseIf Value.Contains("SAV,") Then
                    Dim loc As Integer
                    Dim Action As String()
                    Action = Value.Split(CChar(","))
                    Action = Value.Split(CChar(","))
                    If Action.GetUpperBound(0) = 2 Then
                        If IsNumeric(Action(1)) Then
                            loc = CInt(Action(1))
                            ' Same 0..9 check as in the RCL branch: for an out-of-range number
                            ' neither the name nor *SAV is sent.
                            If (loc >= 0) And (loc <= 9) Then
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                      "MEM:STAT:DEF """ + Action(2).Trim() + _
                                                       """," + loc.ToString())
                                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                                      "*SAV " + loc.ToString())

                            End If
                        End If
                    End If

                    ' This branch has no RefreshStateAfterPropertyChange. The ReadSensorState
                    ' after the If block does the read-back, without _refreshingPropertyPage being
                    ' set.
                    Me.RestartAfterChangeStateInfo()

                    _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                                Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                                Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                                Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                                Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                                CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                                TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                                TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                                OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                                SYST_DATE Or SYST_TIME Or OUTP_REC_FC)
            Else
                ' Text containing neither "RCL," nor "SAV," sends nothing and only resumes what
                ' the pause stopped, then falls through to the read-back below.
                Me.RestartAfterChangeStateInfo()
            End If

            ' Both branches end by reading the state back and assigning this instance to
            ' frmMain.PropertyPageObject again.
            _sensorParent.ReadSensorState()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()
            QUAVIRIA.frmMain.PropertyPageObject = Me
        End Set
    End Property


    <Category("Output"), _
    DisplayName("RO Cutoff Freq (Hz)"), _
    Description("Recorder out cutoff frequency (0.001Hz to 32.000Hz)"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(RECORDER_OUT_AVG_CUTOFF_MAX), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property ROCutOffFreq() As Double
        Get
            Return _recorderOutFC
        End Get

        Set(ByVal Value As Double)

            ' The cutoff flag is added to the three recorder-out flags, so the read-back covers
            ' the filter as well as the limits and the state.
            _sensorParent.SetCmdMask(OUTP_REC_LIM_LOW Or OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or OUTP_REC_FC)
            Me.PrepareToChangeStateInfo()

            ''Note: older firmware has no filter, interim firmware sets it through a diagnostic command,
            ''Note: later firmware has a dedicated command.
            Dim ver As Double = VersionValue()
            ' Below 99.76 nothing is sent. A value from 99.76 up to, but not including, 99.77
            ' matches none of these branches either. So the filter is sent from 99.77 on: as a
            ' DIAG:POKE below 99.79, and as OUTP:REC:FILT from 99.79. A firmware string whose
            ' version part is 0.99.78 gives 99.78 and takes the DIAG:POKE path.
            If ver < BEFORE_RO_FILTER_VER Then
                ''filter not supported
            ElseIf (ver >= INTERIM_RO_FILTER_VER) And (ver < PERMANANT_RO_FILTER_VER) Then
                ''filter supported as diagnostic routine
                If (Value <= RECORDER_OUT_AVG_CUTOFF_MAX) And (Value >= 0.001) Then
                    ' The accepted range is 0.001 to 32 Hz inclusive. A value outside it is
                    ' dropped without a message, the field keeps its old value, and the refresh
                    ' below still runs.
                    _recorderOutFC = Value
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                          "DIAG:POKE f,1," + _
                                          DoubleToSensorString(_recorderOutFC))
                End If
            ElseIf ver >= PERMANANT_RO_FILTER_VER Then
                ''filter supported as permanant routine
                If (Value <= RECORDER_OUT_AVG_CUTOFF_MAX) And (Value >= 0.001) Then
                    _recorderOutFC = Value
                    ' The dedicated command gets the same 0.001 to 32 Hz check as the DIAG:POKE
                    ' path above.
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, _
                                          "OUTP:REC:FILT " + DoubleToSensorString(_recorderOutFC))
                End If
            End If

            ' The refresh runs on every path, including firmware below 99.76 where nothing was
            ' sent.
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(SERV_SENS_SNUM Or SERV_SENS_TYPE Or SERV_VERS_SYST Or SERV_VERS_PROC _
                                       Or OPT Or SERV_SENS_FREQ_MAX Or SERV_SENS_FREQ_MIN Or SERV_SENS_POW_USAB_MAX _
                                       Or SERV_SENS_POW_USAB_MIN Or AVER_COUN _
                                       Or AVER_COUN_AUTO Or AVER_STAT Or AVER_SDET Or MRAT Or FREQ _
                                       Or SENS_POW_AC_RANG Or SENS_POW_AC_RANG_AUTO Or CORR_DCYC Or CORR_DYCC_STAT Or _
                                       CORR_GAIN2 Or CORR_GAIN2_STAT Or UNIT_POW Or INIT_CONT Or _
                                       TRIG_SOUR Or TRIG_SLOP Or TRIG_LEV Or TRIG_HYST Or _
                                       TRIG_DELAY Or TRIG_DELAY_AUTO Or INP_TRIG_IMP Or OUTP_REC_LIM_LOW Or _
                                       OUTP_REC_LIM_UPP Or OUTP_REC_STAT Or UOP_BAS_ROEN Or _
                                       SYST_DATE Or SYST_TIME Or OUTP_REC_FC)

        End Set
    End Property

    'there is one common time out for all commands
    Private _timeOut_mS As Integer
    ''' <summary>
    ''' RECORDER_OUT_AVG_CUTOFF_MAX is the upper bound checked in ROCutOffFreq and also the initial
    ''' cutoff in _recorderOutFC.
    ''' </summary>
    Friend Const RECORDER_OUT_AVG_CUTOFF_MAX As Double = 32.0
    ''' <summary>
    ''' Equal to the 0.001 written as a literal in both ROCutOffFreq checks. Those checks do not
    ''' read this constant, so changing it alone does not move the lower bound.
    ''' </summary>
    Friend Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001
    Friend Const RECORDER_OUT_NORM_CUTOFF_MAX As Double = 81.0
    Friend Const RECORDER_OUT_NORM_CUTOFF_MIN As Double = 0.001

    <Category("Application"), _
    DisplayName("Time Out (ms)"), _
    Description("Sets maximum measurmeent time or timeout which is an Application setting"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(False), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property TimeOut_ms() As Integer
        Get
            Return _timeOut_mS
        End Get

        Set(ByVal Value As Integer)
            ' No range check is made. The event is raised on every set, including the same value,
            ' with the Integer boxed as Object. The field is 0 until it is first set.
            _timeOut_mS = Value
            RaiseEvent TimeOutChanged(_timeOut_mS)
        End Set
    End Property


    ''FDO, UOP interval and trace (the read-only state reads these through _baseSensorState)
    Friend _FDOEnabled As Boolean = False
    ''' <summary>
    ''' Starts as Nothing. String concatenation treats Nothing as empty text, so SelectedFDOTable
    ''' can send it without a Nothing check.
    ''' </summary>
    Friend _FDOTable As String = Nothing
    ''' <summary>
    ''' Sent by UOPLatency_sec as UOP:INT after that setter's range check of 0 to 86400 s.
    ''' </summary>
    Friend _UOP_Latency As Single = 0.0F
    ''' <summary>
    ''' 0.01 s lies inside the 0.0005 to 10 s range that TraceTime_sec accepts.
    ''' </summary>
    Friend _traceWidth_sec As Double = 0.01
    ''' <summary>
    ''' Written by TraceResolution without any command being sent.
    ''' </summary>
    Friend _traceResolution As TRACE_RESOLUTION = TRACE_RESOLUTION.LOW_RES_230

    <Category("Memory"), _
    DisplayName("FDO Tables"), _
    Description("Provides for the editing and saving of frequency dependent offset tables"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False), _
    ComponentModel.Editor(GetType(QUAVIRIA.PropertiesEditor_FDO), GetType(UITypeEditor)), _
    ModesAttr(41)> _
    Public Overridable Property FDOEditor() As String
        'SICL = CMEM:FDO:
        Get
            ' The setter is empty, so text written from the grid is dropped, and the getter only
            ' supplies the "Edit..." label.
            Return "Edit..."
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Category("Sense"), _
    DisplayName("FDO Table Selected"), _
    Description("Selects the FDO (frequency dependent offset) table that is to be used " & vbCrLf & vbCrLf & "SENS:CORR:CSET2 ""TABLE_NAME"""), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property SelectedFDOTable() As String
        Get
            Return _FDOTable
        End Get
        Set(ByVal Value As String)
            If _refreshingPropertyPage Then Return
            ' There is no SetCmdMask call here, so the refresh uses whichever mask was last set,
            ' as in TriggerOutState.
            Me.PrepareToChangeStateInfo()
            _FDOTable = Value
            ' A table named TABLE_A becomes SENS:CORR:CSET2 "TABLE_A". A Nothing name gives an
            ' empty pair of quotes, since concatenation treats Nothing as empty.
            cmd = "SENS:CORR:CSET2 """ + _FDOTable + """"
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            Me.RefreshStateAfterPropertyChange()
            Me.RestartAfterChangeStateInfo()
        End Set
    End Property

    <Category("Basic Unattended Operation"), _
    DisplayName("UOP Latency (sec)"), _
    Description("UOP measurement latency or the time between UOP measurements (0.000 to 86400.000sec)" + vbCrLf + vbCrLf + _
                "SICL = UOP:INT value"), _
    Browsable(True), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DefaultValue(0.0F), _
    ComponentModel.DesignOnly(False), _
    ModesAttr(41)> _
    Public Overridable Property UOPLatency_sec() As Single
        Get
            Return _UOP_Latency
        End Get
        Set(ByVal Value As Single)
            ' The range test comes first. A value outside 0 to 86400 s, which is one day, is
            ' dropped silently before the MIL message or the refresh guard is reached.
            If (Value >= 0.0 And Value <= 86400.0F) Then
                If Opt_MIL Then
                    MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Property
                End If
                If _refreshingPropertyPage Then Return
                Me.PrepareToChangeStateInfo()
                _UOP_Latency = Value
                ' SingleToSensorString formats the Single directly; the value is not widened to
                ' Double as it is in TriggerHysteresis.
                cmd = "UOP:INT " + SingleToSensorString(_UOP_Latency)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()
            End If
        End Set
    End Property

    <Category("Trace"), _
    DisplayName("Trace time (seconds)"), _
    Description("Trace sweep time (0.0005 sec to +10.0 sec)" + vbCrLf + vbCrLf + _
                "SICL = SENS:TRAC:TIME n"), _
    Browsable(False), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(False), _
    ComponentModel.DesignOnly(False)> _
    Public Overridable Property TraceTime_sec() As Double
        Get
            Return _traceWidth_sec
        End Get
        Set(ByVal Value As Double)
            ' Out-of-range times are dropped without a message; the bounds 0.0005 and 10.0
            ' themselves pass.
            If Value >= 0.0005 And Value <= 10.0 Then
                If _refreshingPropertyPage Then Return
                Me.PrepareToChangeStateInfo()
                _traceWidth_sec = Value
                cmd = "SENS:TRAC:TIME " + DoubleToSensorString(_traceWidth_sec)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                Me.RefreshStateAfterPropertyChange()
                Me.RestartAfterChangeStateInfo()
            End If
        End Set
    End Property

    <Category("Trace"), _
    DisplayName("Trace resolution"), _
    Browsable(False), _
    ComponentModel.Bindable(False), _
    ComponentModel.ReadOnly(True), _
    ComponentModel.DesignOnly(False)> _
    Public Overridable Property TraceResolution() As TRACE_RESOLUTION
        Get
            Return _traceResolution
        End Get
        Set(ByVal Value As TRACE_RESOLUTION)
            ' Only the field changes. There is no command, pause or refresh, unlike the
            ' TraceTime_sec setter.
            _traceResolution = Value
        End Set
    End Property

    ''' <summary>
    ''' Warns once when the sensor's firmware is older than the oldest one this program supports
    ''' (Globals.FW_OLDEST_*, compared as VersionValue: major*100 + minor + build/100). An unknown
    ''' version (0) is not judged.
    ''' </summary>
    Friend Sub CheckVersion()
        ' A Static local in an instance method is kept per instance, so each CSensorState warns at
        ' most once during its lifetime.
        Static warned As Boolean = False
        ' The same encoding as VersionValue. For example, an oldest version of 1.2.34 would give
        ' 100 + 2 + 0.34 = 102.34.
        Dim oldest As Double = FW_OLDEST_MAJOR_VERSION * 100 + FW_OLDEST_MINOR_VERSION + FW_OLDEST_BUILD_VERSION / 100
        ' AndAlso stops at the first False. Once warned is set, or while VersionValue is 0, the
        ' comparison with oldest is not made.
        If Not warned AndAlso VersionValue > 0 AndAlso VersionValue < oldest Then
            ' Set before the message box opens, so a call made while the box is showing does not
            ' open a second one.
            warned = True
            MessageBox.Show("The sensor's firmware (" & _fwVer & ") is older than the oldest supported version (" & _
                            FW_OLDEST_MAJOR_VERSION & "." & FW_OLDEST_MINOR_VERSION & "." & FW_OLDEST_BUILD_VERSION & ").", _
                            "Firmware Version", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' These match the 0 and 9 bounds written as literals in SaveRecall. Those checks do not read
    ''' these constants.
    ''' </summary>
    Private Const FIRST_REGISTER As Integer = 0
    Private Const LAST_REGISTER As Integer = 9

    ''' <summary>
    ''' Starts True, which routes RecorderOutState writes to the form's menu items instead of to the
    ''' sensor.
    ''' </summary>
    Public RecorderOutCallBack As Boolean = True

    ''' <summary>
    ''' Only stores the form and the communication object; nothing is sent to the sensor. ChildForm
    ''' and Parent return the same form.
    ''' </summary>
    Public Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        _sensorParent = parent
        ' Both arguments are stored as given. A Nothing form or communication object shows up only
        ' when a member first uses it.
        _snsrComm = snsr
    End Sub

End Class
