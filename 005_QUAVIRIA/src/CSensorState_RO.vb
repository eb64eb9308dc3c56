' Exposes a sensor's settings as property-grid rows. Most getters read a separate CSensorState
' held in _baseSensorState, while setters send changes to the instrument as text commands through
' _snsrComm.SendCommand. Most setters follow the same sequence: leave early while
' _refreshingPropertyPage is set, call PrepareToChangeStateInfo, narrow the frmSensor command mask
' to the affected group, store the value in this object's inherited field, send the command, call
' RefreshStateAfterPropertyChange and RestartAfterChangeStateInfo, then restore a wide mask.
' SetBaseSensorState must run before any getter that dereferences _baseSensorState. Several
' setters also drive menu items and labels on the parent frmSensor.
#Region "Imports"

Imports System.ComponentModel
Imports XYGraphLib

#End Region

''' <summary>
''' Derives from CSensorState and overrides its properties so that reads come from another
''' CSensorState instance, while writes go to this instance's own fields and to the sensor. A setter
''' stores into this object, but the getter returns the base instance's field, so a new value shows
''' through the getter only once something updates _baseSensorState. FDOEnabled, SelectedFDOTable,
''' UOPLatency_sec, TimeOut_ms and TraceResolution are the exceptions: they write _baseSensorState
''' directly and read back at once.
''' </summary>
Public Class CSensorState_RO : Inherits CSensorState

#Region "Data"

    ''' <summary>
    ''' Scratch buffer for the command text. Setters assign it and send it on the next statement, so
    ''' its content only has meaning between those two steps. TriggerSlope shows why that matters:
    ''' it calls the TriggerSource setter, which overwrites cmd, before it assigns its own slope
    ''' command.
    ''' </summary>
    Private cmd As String
    ''' <summary>
    ''' The instance that getters read from. It is Nothing until SetBaseSensorState runs, and any
    ''' getter that dereferences it before then throws NullReferenceException. It is Friend, so
    ''' other code in the assembly can read or replace it as well.
    ''' </summary>
    Friend _baseSensorState As CSensorState
    ''' <summary>
    ''' When True, the RecorderOutState setter ignores the value it is given and instead clicks the
    ''' recorder-out mode and start menu items on the parent form. The constructor sets it to True,
    ''' and nothing in this class sets it to False, so clearing it is left to other code.
    ''' </summary>
    Public RecorderOutCallBack As Boolean

    ''' <summary>
    ''' SaveRecall only sends a save or recall for a register in this inclusive range. For example,
    ''' "SAV,10,name" or "RCL,-1,name" passes IsNumeric but sends no command to the sensor.
    ''' </summary>
    Const FIRST_REGISTER As Integer = 0   'User registers 0 thru 9 are reserved for customer use.
    Const LAST_REGISTER As Integer = 9    'We can recall a user state that was saved.

    ''' <summary>
    ''' Inclusive bounds that ROCutOffFreq applies before it pokes a new cutoff into the sensor.
    ''' Both 0.001 and 32.0 are accepted. A value of 0.0005 or 40.0 leaves the stored cutoff
    ''' unchanged and sends no command, though the refresh and restart still run.
    ''' </summary>
    Const RECORDER_OUT_AVG_CUTOFF_MAX As Double = 32.0
    Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001
    Const RECORDER_OUT_NORM_CUTOFF_MAX As Double = 81.0
    Const RECORDER_OUT_NORM_CUTOFF_MIN As Double = 0.001


    ''' <summary>
    ''' Written by the TimeOut_ms setter together with the base instance's TimeOut_ms. The getter
    ''' reads only the base instance, so this field is the copy that this object keeps for itself.
    ''' </summary>
    Private _timeOut_mS As Integer

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' The getter and the setter use different option flags: the getter asks the base instance's
    ''' _opt_UOP, while the setter checks this object's own _opt_UOP. Writing True without the
    ''' option stores False instead of the requested value, and nothing is sent to the sensor either
    ''' way.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Basic Unattended Operation")> _
    <Description("Inidicate if UOP is in progress" & vbCrLf & vbCrLf & "SICL = UOP:ACT?")> _
    <DisplayName("UOP In Progress")> _
    <ModesAttr(SENSOR_MODE.All)> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property UOPInProgress() As Boolean
        Get
            ' Without the UOP option this always reports False.
            ' The options are read into the base state (ReadSensorState), so its flag is the one asked.
            If _baseSensorState._opt_UOP Then Return _baseSensorState.UOPInProgress Else Return False
        End Get
        Set(value As Boolean)
            ' The flag stored here is this object's _UOPInProgress, which the getter never reads;
            ' the getter returns the base instance's UOPInProgress property instead.
            If _opt_UOP Then _UOPInProgress = value Else _UOPInProgress = False
        End Set
    End Property

    ''' <summary>
    ''' Read-only. It returns the base instance's option text as held there, with no parsing or
    ''' querying in this property.
    ''' </summary>
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Option string" & vbCrLf & vbCrLf & "SICL = *OPT?")> _
    <ModesAttr(SENSOR_MODE.All)> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <DesignOnly(False)> _
    Public Overrides ReadOnly Property Options() As String
        Get
            Return _baseSensorState._options
        End Get
    End Property

    ''' <summary>
    ''' The display resolution is held only by the application. The setter stores it in this
    ''' object's _resolution and sends no sensor command, but it still runs the prepare, refresh and
    ''' restart sequence so the rest of the state is brought up to date around the change.
    ''' </summary>
    <DesignOnly(False)> _
    <Description("Number of displayed digits after the decimal point")> _
    <Category("Application")> _
    <Browsable(True)> _
    <DisplayName("Disp Res")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DefaultValue(2)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return _baseSensorState._resolution
        End Get
        Set(ByVal Value As DISPLSAY_RESOLUTION)
            If _refreshingPropertyPage Then Exit Property
            ' A zero mask sets none of the ExecStateCmds flags for the duration of the change.
            ' This matches the fact that no sensor setting is touched by this setter.
            _sensorParent.SetCmdMask(CType(0, frmSensor.ExecStateCmds))
            PrepareToChangeStateInfo()
            _resolution = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' Restores the wide mask that the other setters also restore at their end. It ORs
            ' together the service, option, averaging, rate, frequency, range, correction, unit,
            ' trigger, recorder-out, UOP and system date/time flags. Each setter carries its own
            ' literal copy of this expression, so a flag added to one copy has to be added to
            ' every copy for the setters to keep agreeing.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Values outside 1..1024 are dropped before PrepareToChangeStateInfo, so nothing is sent,
    ''' refreshed or restarted. Inside the range, the behaviour depends on this object's _MRAT. At
    ''' FAST, the setter neither stores nor sends the count and only refreshes and restarts, so the
    ''' averages shown stay as they were. At any other rate, it stores the value, sends it, and
    ''' redraws the averages label.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Description("Number of averages to take for a measurement. Valid range 1..1024" & vbCrLf & vbCrLf & "SICL = SENS:AVER:COUN value")> _
    <Category("Sense")> _
    <DefaultValue(100)> _
    <DisplayName("Averages per Measurement")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <[ReadOnly](True)> _
    <Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor))> _
    <Bindable(False)> _
    Public Overrides Property Averages() As Integer
        Get
            ' The negative check examines this object's _averages, not the base instance's value
            ' that is returned on the next line.
            If _averages < 0 Then Debugger.Break()
            Return _baseSensorState._averages
        End Get
        Set(ByVal Value As Integer)
            'Number of averages to take for a measurement. Valid range 1..1024
            'SICL = SENS:AVER:COUN 
            If Value >= 1 And Value <= 1024 Then
                PrepareToChangeStateInfo()
                ' At FAST rate the mask is narrowed to AVER_COUN, but no count is stored or sent.
                ' Only the refresh, restart, wide-mask restore and label update run in this
                ' branch.
                If _MRAT = MEASUREMENT_RATE.FAST Then
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN)
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                    _sensorParent.UpdateAveragesLabel()
                Else
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN)
                    _averages = Value
                    If (_averages < 0) Then Stop
                    ' Sends the count as plain integer text; for example, 64 becomes
                    ' "SENS:AVER:COUN 64". The narrowed AVER_COUN mask stays in force through the
                    ' refresh and restart that follow, and the wide mask is restored only after
                    ' the label update.
                    _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:AVER:COUN " + _averages.ToString)
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    _sensorParent.UpdateAveragesLabel()
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' As with Averages, the FAST branch skips storing and sending the flag and only refreshes and
    ''' restarts. That branch ends without restoring the wide mask, so the averaging-group mask set
    ''' by this setter is still in place when it returns. At the other rates, the flag is stored,
    ''' sent, and the wide mask restored.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Description("Indicates if averageing is enabled or disabled" & vbCrLf & vbCrLf & "SICL = AVER:STAT [0|1]")> _
    <Category("Sense")> _
    <DefaultValue(True)> _
    <DisplayName("Averaging Enabled")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property AverageState() As Boolean
        Get
            'SICL = AVER:STAT [ON|OFF]
            Return _baseSensorState._averageState
        End Get
        Set(ByVal Value As Boolean)
            'Indicates if averageing is enabled or disabled
            'SICL = AVER:STAT [ON|OFF] or AVER:STAT [0|1]
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            ' Confines the change to the averaging group: count, auto count, state, step detect
            ' and measurement rate. StepDetect and MeasuremntRate narrow to the same five flags.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                                     frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT)

            ' The rate compared here is this object's _MRAT, not the base instance's value that
            ' the MeasuremntRate getter shows.
            If _MRAT = MEASUREMENT_RATE.FAST Then
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            Else
                _averageState = Value

                ' IIf yields the Integer 1 or 0 boxed as Object, and CStr turns it into "1" or
                ' "0". True therefore sends "AVER:STAT 1" and False sends "AVER:STAT 0".
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:STAT " + CStr(IIf(_averageState = True, 1, 0)))

                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike AverageState and Averages, this setter has no FAST-rate branch: the flag is stored
    ''' and sent whatever the current measurement rate is, under the same five-flag averaging mask.
    ''' </summary>
    <Browsable(True)> _
    <Bindable(False)> _
    <[ReadOnly](True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Step Detect Enabled")> _
    <Description("Indicates if step detector is enabled during averageing" & vbCrLf & vbCrLf & "SICL = AVER:SDET [0|1]")> _
    <Category("Sense")> _
    <DefaultValue(True)> _
    <DesignOnly(False)> _
    Overrides Property StepDetect() As Boolean
        Get
            'SICL = AVER:SDET [ON|OFF]
            Return _baseSensorState._stepDetect
        End Get
        Set(ByVal Value As Boolean)
            'Indicates if step detector is enabled during averageing
            'SICL = AVER:SDET [ON|OFF]
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()

            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                         frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT)

            _stepDetect = Value

            ' True sends "AVER:SDET 1" and False sends "AVER:SDET 0", built the same way as the
            ' AVER:STAT command.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET " + CStr(IIf(_stepDetect = True, 1, 0)))

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The nested Select compares the requested rate with this object's current _MRAT and sends
    ''' MRAT only when they differ. Choosing the rate already held sends nothing, but the refresh,
    ''' restart and wide-mask restore still run. Each of the six changing paths does the same two
    ''' steps, assign and then send, so for these three rates the table acts as a single "changed?"
    ''' test.
    ''' </summary>
    <DisplayName("Measurement Rate")> _
    <Browsable(True)> _
    <Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & vbCrLf & vbCrLf & "SICL = MRAT [NORMAL|DOUBLE|FAST]")> _
    <Category("Sense")> _
    <DesignOnly(False)> _
    <DefaultValue(0)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    Overrides Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            Return _baseSensorState._MRAT
        End Get
        Set(ByVal Value As MEASUREMENT_RATE)
            'Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s
            'SICL = MRAT [NORMAL|DOUBLE|FAST]
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                             frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT)
            Select Case _MRAT
                Case MEASUREMENT_RATE.NORMAL
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            ' Trim removes any underscore at either end of the enum member's name,
                            ' so only the bare name goes to the sensor; for example, FAST produces
                            ' "MRAT FAST".
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                    End Select
                Case MEASUREMENT_RATE.DOUBLE
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.DOUBLE
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                    End Select
                Case MEASUREMENT_RATE.FAST
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " + _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.FAST
                    End Select
            End Select
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' This setter has no _refreshingPropertyPage guard, so it also runs while the property page is
    ''' being refreshed. It narrows the mask to FREQ before PrepareToChangeStateInfo rather than
    ''' after. It ends by redrawing the frequency label on the parent form, after the wide mask is
    ''' back.
    ''' </summary>
    <DesignOnly(False)> _
    <DefaultValue(50000000.0)> _
    <Category("Sense")> _
    <Description("The frequency of measurement" & vbCrLf & vbCrLf & "SICL = FREQ value")> _
    <Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor))> _
    <DisplayName("Frequency (Hz)")> _
    <[ReadOnly](True)> _
    <Browsable(True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Bindable(False)> _
    Public Overrides Property Frequency() As Double
        Get
            'SICL = FREQ value
            Return _baseSensorState._frequency
        End Get
        Set(ByVal Value As Double)
            'The frequency of measurement
            'SICL = FREQ
            'value
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.FREQ)
            PrepareToChangeStateInfo()
            _frequency = Value
            ' CLng rounds to the nearest whole hertz, with ties going to the even number. So
            ' 50000000.5 is sent as "FREQ 50000000" and 1.5 as "FREQ 2", while this object's
            ' _frequency keeps the unrounded Double.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ " + CLng(Value).ToString)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            _sensorParent.UpdateFrequencyLabel()
        End Set
    End Property

    ''' <summary>
    ''' Writes the duty cycle to this object's _dutyCycle and sends it. The 1..99 percent range in
    ''' the description is not checked in this setter, so any value reaches the sensor and the
    ''' sensor decides whether to accept it.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Sense")> _
    <Description("The duty cycle used to calculate correction (1%..99%)." & vbCrLf & vbCrLf & "SICL = CORR:DCYC value")> _
    <DisplayName("Duty Cycle %")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property DutyCycle() As Double
        Get
            'when DCYC = True, the default duty cycle is 50%.
            'SICL = CALC:CORR:DCYC value
            Return _baseSensorState._dutyCycle
        End Get
        Set(ByVal Value As Double)
            'The duty cycle used to calculate correction (1%..99%).
            'SICL = CALC:CORR:DCYC value
            If _refreshingPropertyPage Then Exit Property
            ' The duty-cycle value and its enable flag share this two-flag mask, so changing
            ' either one narrows the mask to both.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT)
            PrepareToChangeStateInfo()
            _dutyCycle = Value

            ' Uses the Double's default ToString, so 50 goes out as "CORR:DCYC 50" and 12.5 as
            ' "CORR:DCYC 12.5".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC " + _dutyCycle.ToString)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    <DesignOnly(False)> _
    <Category("Sense")> _
    <Description("Inidicates if duty cycle correction is applied" & vbCrLf & vbCrLf & "SICL = CORR:DCYC:STAT [0|1]")> _
    <Browsable(True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Duty Cycle Enabled")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property DutyCycleState() As Boolean
        Get
            'Inidicates if duty cycle correction is applied
            'SICL = CALC:CORR:DCYC:STAT [ON|OFF] 
            Return _baseSensorState._dutyCycleState
        End Get
        Set(ByVal Value As Boolean)
            'Inidicates if duty cycle correction is applied
            'SICL = CALC:CORR:DCYC:STAT [ON|OFF] 
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT)
            PrepareToChangeStateInfo()
            _dutyCycleState = Value

            ' IIf returns the string "1" or "0" as Object, and & concatenates it. True sends
            ' "CORR:DCYC:STAT 1" and False sends "CORR:DCYC:STAT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC:STAT " & IIf(_dutyCycleState = True, "1", "0"))

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' No range check is made in this setter. A value the sensor rejects, such as the -101 shown in
    ''' the comment below, is still stored in this object's _gain2Corr before the command goes out.
    ''' </summary>
    <Category("Sense")> _
    <Browsable(True)> _
    <Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & vbCrLf & vbCrLf & "SICL = CORR:GAIN2 value")> _
    <DesignOnly(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Correction (dB)")> _
    <Bindable(False)> _
    <[ReadOnly](True)> _
    Public Overrides Property Gain2Correction() As Double
        Get
            'The correction (in dB) applied to the measured signal.
            'If MLP model option is installed, CAL, 5.719dB will be applied.
            'otherwise the range is -100dB to +100dB
            Return _baseSensorState._gain2Corr
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property

            ' The dB correction value and its enable flag share this two-flag mask, in the same
            ' way as DutyCycle and DutyCycleState.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT)

            'Error message displayed in the sensor after the following command:
            'Error: -231,"Data out of range;CORR:GAIN2 -101"
            PrepareToChangeStateInfo()
            _gain2Corr = Value

            ' Default Double formatting; for example, -3.25 becomes "CORR:GAIN2 -3.25" and 10
            ' becomes "CORR:GAIN2 10".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2 " + _gain2Corr.ToString)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    <DesignOnly(False)> _
    <Description("Inidicates if correction (dB) is applied" & vbCrLf & vbCrLf & "SICL = CORR:GAIN2:STAT [0|1]")> _
    <Browsable(True)> _
    <Bindable(False)> _
    <Category("Sense")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Correction (dB) Enabled")> _
    <[ReadOnly](True)> _
    Public Overrides Property Gain2CorrectionState() As Boolean
        'Inidicates if correction (dB) is applied
        'SICL = CALC:CORR:GAIN2:STAT [ON|OFF] 
        Get
            Return _baseSensorState._gain2CorrState
        End Get
        Set(ByVal Value As Boolean)
            'Inidicates if correction (dB) is applied
            'SICL = CALC:CORR:GAIN2:STAT [ON|OFF] 
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT)
            PrepareToChangeStateInfo()
            _gain2CorrState = Value

            ' True sends "CORR:GAIN2:STAT 1" and False sends "CORR:GAIN2:STAT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2:STAT " & IIf(_gain2CorrState = True, "1", "0"))

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Unlike its neighbours, this property is not an override and carries no ModesAttr. The setter
    ''' stores _range and runs the refresh sequence with the mask narrowed to SENS_POW_AC_RANG, but
    ''' it sends no command of its own to the sensor.
    ''' </summary>
    <Browsable(True)> _
    <Category("Sense")> _
    <Description("Selects range 0 = LOW RANGE, 1 = HIGH RANGE or AUTO RANGE")> _
    <DesignOnly(False)> _
    <DefaultValue(1)> _
    <Bindable(False)> _
    <DisplayName("Range")> _
    <[ReadOnly](True)> _
    Public Property Range() As SENSOR_RANGE
        'SICL = SENS:POW:AC:RANG val 
        Get
            Return _baseSensorState._range
        End Get
        Set(Value As SENSOR_RANGE)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SENS_POW_AC_RANG)
            PrepareToChangeStateInfo()
            _range = Value

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The calibration limits and identity strings in this group are read-only pass-throughs of
    ''' base-instance fields. Nothing in these getters queries the sensor, so they show whatever the
    ''' base instance currently holds.
    ''' </summary>
    <DisplayName("Maximum Frequency (Hz)")> _
    <Bindable(False)> _
    <Category("Service")> _
    <Description("Maximum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MAX?")> _
    <[ReadOnly](True)> _
    <Browsable(True)> _
    <DefaultValue(18000000000.0)> _
    <ModesAttr(SENSOR_MODE.All)> _
    <DesignOnly(False)> _
    Public Overrides ReadOnly Property FrequencyMaximum() As Double
        Get
            'Maximum calibrated frequency
            'SICL = SERV:SENS:FREQ:MAX?             
            Return _baseSensorState._frequencyMaximum
        End Get
    End Property

    ''' <summary>
    ''' Derives an upgrade hint from this object's _fwVer, not the base instance's. If _fwVer is
    ''' Nothing, the result is "Ok". If it has fewer than three dot-separated parts, the result is
    ''' "Upgrade Available". Otherwise, the first three characters of the third part are read as an
    ''' integer and compared with 34.
    ''' </summary>
    <DesignOnly(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    <DisplayName("Sensor FW Update")> _
    <Category("Service")> _
    <DefaultValue("Ok")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <Description("Indicates the state of the firmware")> _
    <Browsable(True)> _
    Public Overrides ReadOnly Property SensorFWUpdate As String
        Get
            If Not IsNothing(_fwVer) Then
                Dim s() As String = _fwVer.Split("."c)
                If s.GetUpperBound(0) < 2 Then
                    Return "Upgrade Available"
                End If
                ' For example, "2.1.035a" splits into "2", "1" and "035a"; "035" gives 35, which
                ' is not below 34, so the result is "Ok". "2.1.0337" gives 33 and "Upgrade
                ' Available". A third part shorter than three characters makes Substring throw
                ' ArgumentOutOfRangeException, and non-digits make CInt throw
                ' InvalidCastException.
                Dim v = CInt(s(2).Substring(0, 3))
                If v < 34 Then
                    Return "Upgrade Available"
                Else
                    Return "Ok"
                End If
            End If
            Return "Ok"
        End Get
    End Property

    <DefaultValue(True)> _
    <DisplayName("Minimum Frequency (Hz)")> _
    <[ReadOnly](True)> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Minimum calibrated frequency" & vbCrLf & vbCrLf & "SICL = SERV:SENS:FREQ:MIN?")> _
    <DesignOnly(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    <Bindable(False)> _
    Public Overrides ReadOnly Property FrequencyMinimum() As Double
        Get
            'Minimum calibrated frequency
            'SICL = SERV:SENS:FREQ:MIN? 
            Return _baseSensorState._frequencyMinimum
        End Get
    End Property

    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Maximum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MAX?")> _
    <DefaultValue(20.0)> _
    <ModesAttr(SENSOR_MODE.All)> _
    <Bindable(False)> _
    <DisplayName("Maximum Power (dBm)")> _
    <[ReadOnly](True)> _
    Public Overrides ReadOnly Property PowerMaximum() As Double
        Get
            'Maximum calibrated power
            'SICL = SERV:SENS:POW:AVER:MAX?              
            Return _baseSensorState._powerMaximum
        End Get
    End Property

    <DefaultValue(-60.0)> _
    <DisplayName("Minimum Power (dBm)")> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Minimum calibrated power" & vbCrLf & vbCrLf & "SICL = SERV:SENS:POW:AVER:MIN?")> _
    <DesignOnly(False)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides ReadOnly Property PowerMinimum() As Double
        Get
            'Minimum calibrated power
            'SICL = SERV:SENS:POW:AVER:MIN?            
            Return _baseSensorState._powerMinimum
        End Get
    End Property

    <DesignOnly(False)> _
    <DisplayName("Serial Number")> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Sensor serial number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:SNUM?")> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides ReadOnly Property SerialNumber() As String
        Get
            'Sensor serial number
            'SICL = SERV:SENS:SNUM?           
            Return _baseSensorState._serialNumber
        End Get
    End Property

    ''' <summary>
    ''' FirmwareVersion returns the base instance's _fwVer, while SensorFWUpdate, CopyServiceInfo
    ''' and the TriggerSource setter read this object's own _fwVer.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <DisplayName("Firmware Version")> _
    <Category("Service")> _
    <Description("Version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:SYST?")> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides ReadOnly Property FirmwareVersion() As String
        'Version information
        'SICL = SERV:VERS:SYST?                                                                      
        Get
            Return _baseSensorState._fwVer
        End Get
    End Property

    ''' <summary>
    ''' The value passed to the setter is ignored. Any assignment clears this object's _HW_FPGAVer
    ''' and runs a refresh with the mask narrowed to SERV_VERS_PROC only. The setter does not
    ''' restore the wide mask afterwards, so that one-flag mask is still set when it returns.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <DisplayName("Processor && FPGA Version Info")> _
    <Category("Service")> _
    <Description("Processor and FPGA version information" & vbCrLf & vbCrLf & "SICL = SERV:VERS:PROC?")> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides Property OtherVerionInfo() As String
        'Version information
        'SICL = SERV:VERS:PROC?                                                                      
        Get
            Return _baseSensorState._HW_FPGAVer
        End Get
        Set(ByVal Value As String)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _HW_FPGAVer = Nothing   'sending nothing calls the property _HW_FPGAVer where it re=reads the state from the physical sensor         
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_VERS_PROC)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' The getter returns a fixed prompt. The setter treats any text containing Y in either case,
    ''' such as "y" or "Yes", as confirmation and copies a block of service details to the
    ''' clipboard; "N" or "" copies nothing. A Nothing value throws at ToUpper, which is outside the
    ''' Try.
    ''' </summary>
    <DesignOnly(False)> _
    <DisplayName("Copy Service Info")> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides Property CopyServiceInfo() As String
        Get
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(ByVal Value As String)
            If Value.ToUpper.Trim.Contains("Y") Then
                Try
                    ' Builds one line per item from this object's own fields plus SensorFWUpdate.
                    ' Any exception in this block ends the copy silently through the empty Catch.
                    ' Examples are a Nothing _modelNumber or _HW_FPGAVer, a malformed _fwVer that
                    ' makes SensorFWUpdate throw, or a clipboard failure. If the failure comes
                    ' after Clipboard.Clear, the clipboard is left empty.
                    Dim sb As New Text.StringBuilder
                    sb.AppendLine("Model Number = " + _modelNumber.ToString)
                    sb.AppendLine("Serial Number = " + _serialNumber.ToString)
                    sb.AppendLine("Firmware Version = " + _fwVer.ToString)
                    sb.AppendLine("Processor & FPGA Version Info = " + _HW_FPGAVer.ToString)
                    sb.AppendLine("Maximimum Frequency = " + _frequencyMaximum.ToString)
                    sb.AppendLine("Minimum Frequency = " + _frequencyMinimum.ToString)
                    sb.AppendLine("Maximum Power = " + _powerMaximum.ToString)
                    sb.AppendLine("Minimum Power = " + _powerMinimum.ToString)
                    sb.AppendLine("Sensor FW Update = " + SensorFWUpdate)
                    Clipboard.Clear()
                    Clipboard.SetText(sb.ToString)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

    <DesignOnly(False)> _
    <DisplayName("Model Number")> _
    <Browsable(True)> _
    <Category("Service")> _
    <Description("Sensor model number" & vbCrLf & vbCrLf & "SICL = SERV:SENS:TYPE?")> _
    <DefaultValue("")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.All)> _
    Public Overrides ReadOnly Property ModelNumber() As String
        Get
            'Sensor model number
            'SICL = SERV:SENS:TYPE?
            Return _baseSensorState._modelNumber
        End Get
    End Property

    ''' <summary>
    ''' MEAS_UNITS.dBm sends "UNIT:POW DBM", and every other member sends "UNIT:POW W". The mask is
    ''' narrowed to UNIT_POW before PrepareToChangeStateInfo.
    ''' </summary>
    <DesignOnly(False)> _
    <DefaultValue(0)> _
    <DisplayName("Units (W or dBm)")> _
    <Browsable(True)> _
    <Category("Units")> _
    <Description("Power measurement unuts (dBm or W)" & vbCrLf & vbCrLf & "SCIP = UNIT:POW [DBM|W]")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    Public Overrides Property Units() As MEAS_UNITS
        Get
            'Power measurement unuts (dBm or W)
            'SCIP = UNIT:POW [DBM|W]
            Return _baseSensorState._units
        End Get
        Set(ByVal Value As MEAS_UNITS)
            'Power measurement unuts (dBm or W)
            'SCIP = UNIT:POW [DBM|W]
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.UNIT_POW)
            PrepareToChangeStateInfo()
            _units = Value

            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    <Bindable(False)> _
    <DisplayName("Continuous Trigger Enabled")> _
    <Description("Inidicates if continuous triggering of measurments will occur. If set to true, constant, intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & vbCrLf & vbCrLf & "SICL = INIT:CONT [0|1]")> _
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DefaultValue(True)> _
    <[ReadOnly](True)> _
    Public Overrides Property INT_CONT_TRIG() As Boolean
        'Inidicates if continuous triggering of measurments will occur
        'If set to true, averaging will take mupliple measurements (table 1 in App note,
        'If set to false, the measurement is one trigger per measurement-table 2
        'SICL = INIT:CONT [0|1]
        Get
            'Inidicates if continuous triggering of measurments will occur
            'SICL = INIT:CONT [0|1]
            Return _baseSensorState._continuousTrigger
        End Get
        Set(ByVal Value As Boolean)
            'BUG: sets continuous after the trigger source is changed to internal - SW does 1 cmd, HW sensors does two commands to make internal
            If _refreshingPropertyPage Then Exit Property
            ' The mask set for this change covers the trigger source and delay flags rather than
            ' INIT_CONT. INIT_CONT is only included once the wide mask is restored at the end.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO)
            PrepareToChangeStateInfo()
            _continuousTrigger = Value

            ' Debug.Print only writes in builds where the DEBUG constant is defined, so this trace
            ' line has no effect in release builds.
            If _continuousTrigger Then Debug.Print("INIT:CONT 1") Else Debug.Print("INIT:CONT 0")
            ' IIf returns the Integer boxed as Object, and ToString gives "1" or "0", so True
            ' sends "INIT:CONT 1".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & _
                                  IIf(_continuousTrigger = True, 1, 0).ToString)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Checks every character of the input against the Like character class below. An empty string
    ''' or Nothing returns False, because Len gives 0 for both. The first non-matching character
    ''' ends the scan with False. For example, "1F" gives True, "" gives False, and "1Z" fails at
    ''' its second character.
    ''' </summary>
    Function IsHex(ByVal strInput As String) As Boolean
        'function used to determine if input character is in the range 0..9 and a..f (upper and lower case A..F)
        Dim lngCounter As Integer

        If Len(strInput) <= 0 Then Return False

        ' Mid is 1-based, so the loop runs from 1 to Len inclusive and visits each character
        ' exactly once.
        For lngCounter = 1 To Len(strInput)
            If Not Mid(strInput, lngCounter, 1) Like "[0-9a-hA-H]" Then
                Return False
            End If
        Next lngCounter

        ' Assigning to the function name sets the return value, and reaching End Function then
        ' returns True.
        IsHex = True
    End Function

    ''' <summary>
    ''' Maps the requested source to a command string and sends it. It then tells the parent form
    ''' which source was applied, before refreshing and restoring the wide mask. Choosing INTERNAL
    ''' first splits this object's _fwVer and _HW_FPGAVer, so if either is Nothing, a
    ''' NullReferenceException is thrown there after PrepareToChangeStateInfo but before any command
    ''' is sent.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DefaultValue(0)> _
    <DisplayName("Trigger Source")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <Description("Determines the source of the measurement trigger" & vbCrLf & vbCrLf & "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]")> _
    Public Overrides Property TriggerSource() As TRIGGER_SOURCE
        'EXT or EXTERNAL
        Get
            Return _baseSensorState._triggerSource
        End Get
        Set(ByVal Value As TRIGGER_SOURCE)

            If _refreshingPropertyPage Then Exit Property

            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR)

            PrepareToChangeStateInfo()
            ' Only INTERNAL goes through the version check below; any other source is stored as
            ' requested.
            If Value = TRIGGER_SOURCE.INTERNAL Then
                Dim fwSplit() As String = _fwVer.Split("."c)
                Dim htSplit() As String = _HW_FPGAVer.Split(","c)

                Dim fpga_rev_validated As Boolean = True
                Dim firm_rev_validated As Boolean = True

                If fpga_rev_validated And firm_rev_validated Then
                    _triggerSource = Value
                Else
                    MessageBox.Show("Internal trigger not supported by this version of firmware/FPGA. Trigger source forced to immediate. Consult the factory for upgrade information.", "Set Trigger Source", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    _triggerSource = TRIGGER_SOURCE.IMMEDIATE
                End If
            Else
                _triggerSource = Value
            End If
            Select Case _triggerSource
                Case TRIGGER_SOURCE.INTERNAL
                    cmd = "TRIG:SOUR INT"
                Case TRIGGER_SOURCE.EXTERNAL
                    cmd = "TRIG:SOUR EXT"
                Case TRIGGER_SOURCE.IMMEDIATE
                    cmd = "TRIG:SOUR IMM"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            ' UpdateTriggerSource receives _triggerSource, which is the source actually stored,
            ' not necessarily Value. It is called before the refresh and restart.
            _sensorParent.UpdateTriggerSource(_triggerSource)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' When the current source is EXTERNAL, the slope is changed with the source temporarily set to
    ''' IMMEDIATE. The TriggerSource setter runs twice around the slope command, each time with its
    ''' own send, refresh, restart and wide-mask restore. For example, with source EXTERNAL and
    ''' Value NEGATIVE, the sensor receives "TRIG:SOUR IMM", then "TRIG:SLOP NEG", then "TRIG:SOUR
    ''' EXT".
    ''' </summary>
    <Browsable(True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Trigger Slope")> _
    <[ReadOnly](True)> _
    <DefaultValue(1)> _
    <DesignOnly(False)> _
    <Bindable(False)> _
    <Description("If external or internal triggering is enabled, it determines if the trigger will occur on the positive or negave slope of the triger source" & vbCrLf & vbCrLf & "SICL = TRIG:SLOP [POS|NEG]")> _
    Public Overrides Property TriggerSlope() As TRIGGER_SLOPE
        'Determines the slope of a trigger
        Get
            Return _baseSensorState._triggerSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Exit Property
            ' -1 marks that no source was saved. The only source ever saved here is EXTERNAL, read
            ' through the TriggerSource getter and therefore from the base instance.
            Dim triggerSourceSaved As Integer = -1
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            ' The nested TriggerSource setter restores the wide mask when it finishes. So by the
            ' time the slope command is sent, the trigger-group mask set above is no longer in
            ' force.
            If TriggerSource = TRIGGER_SOURCE.EXTERNAL Then
                triggerSourceSaved = TriggerSource
                TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            End If

            ' The slope is stored on this object whether or not the source had to be switched
            ' first.
            _triggerSlope = Value

            '12/23/2004 With incremental test update h-workin 12.05 w-workin 12.05, the command TRIG:SLOP breaks the latching flag!
            Select Case _triggerSlope
                Case TRIGGER_SLOPE.NEGATIVE
                    cmd = "TRIG:SLOP NEG"
                Case TRIGGER_SLOPE.POSITIVE
                    cmd = "TRIG:SLOP POS"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' After EXTERNAL is put back, a checked continuous menu item is clicked once more.
            ' PerformClick raises its Click handler as if the user had clicked it.
            If triggerSourceSaved <> -1 Then
                TriggerSource = triggerSourceSaved
                If _sensorParent.mnuTSContinuous.Checked Then _sensorParent.mnuTSContinuous.PerformClick()
            End If

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Stores the level and sends it formatted by Globals.DoubleToSensorString. No range check is
    ''' made in this setter, and the whole trigger group is masked during the change.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Trigger Level (dBm)")> _
    <[ReadOnly](True)> _
    <Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & vbCrLf & vbCrLf & "SICL = TRIG:LEV [MIN|MAX|DEF|Value]")> _
    <Bindable(False)> _
    Public Overrides Property TriggerLevel() As Double
        'SICL = TRIG:LEV [MIN|MAX|DEF|Value]
        Get
            Return _baseSensorState._triggerLevel
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerLevel = Value
            cmd = "TRIG:LEV " + Globals.DoubleToSensorString(_triggerLevel)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The Single value widens to Double for DoubleToSensorString, and the command keyword sent is
    ''' TRIG:HYST. The mask, refresh and restore sequence is the same as for TriggerLevel.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & vbCrLf & vbCrLf & "SICL = TRIG:HSYT value")> _
    <Bindable(False)> _
    <[ReadOnly](True)> _
    <DisplayName("Hysteresis (dB)")> _
    Public Overrides Property TriggerHysteresis() As Single
        Get
            Return _baseSensorState._triggerHysteresis
        End Get
        Set(ByVal Value As Single)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerHysteresis = Value
            cmd = "TRIG:HYST " + Globals.DoubleToSensorString(_triggerHysteresis)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this row out of the property grid, but code can still set it. True
    ''' sends "TRIG:DELAY:AUTO 1" and False sends "TRIG:DELAY:AUTO 0".
    ''' </summary>
    <Browsable(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Bindable(False)> _
    <[ReadOnly](True)> _
    <Category("Trigger")> _
    <Description("Enables or disables automatic trigger delay." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY:AUTO [0|1]")> _
    <DisplayName("Trig Delay Auto")> _
    <DesignOnly(False)> _
    Public Overrides Property TriggerDelayAuto() As Boolean
        Get
            'Enables or disables automatic trigger delay.
            'SICL = TRIG:DELAY:AUTO [ON|OFF]
            Return _baseSensorState._triggerDelayAuto
        End Get
        Set(ByVal Value As Boolean)
            'Enables or disables automatic trigger delay.
            'SICL = TRIG:DELAY:AUTO [ON|OFF]
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerDelayAuto = Value
            cmd = "TRIG:DELAY:AUTO " & IIf(_triggerDelayAuto = True, "1", "0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The command uses the short keyword TRIG:DEL followed by the DoubleToSensorString text of the
    ''' value. The -0.15..0.15 s limit in the description is not enforced in this setter.
    ''' </summary>
    <DesignOnly(False)> _
    <Description("Delay sets the time between a trigger and the beginning of a measurement.Delay is limited to -0.15s to +0.15s." & vbCrLf & vbCrLf & "SICL = TRIG:DELAY value")> _
    <DisplayName("Trig Delay (s)")> _
    <Bindable(False)> _
    <Browsable(True)> _
    <[ReadOnly](True)> _
    <Category("Trigger")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    Public Overrides Property TriggerDelay() As Double
        Get
            Return _baseSensorState._triggerDelay
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)

            PrepareToChangeStateInfo()
            _triggerDelay = Value

            cmd = "TRIG:DEL " + Globals.DoubleToSensorString(_triggerDelay)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The enum member's name is appended as is, so the command text depends on how
    ''' TRIGGER_IMPEDANCE names its members.
    ''' </summary>
    <Bindable(False)> _
    <[ReadOnly](True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Category("Trigger")> _
    <DesignOnly(False)> _
    <Description("Sets input trigger impedance to High or Low (50 ohms)." & vbCrLf & vbCrLf & "SICL = INP:TRIG:IMP [HIGH|LOW]")> _
    <DisplayName("Trigger Impedance")> _
    <Browsable(True)> _
    Public Overrides Property TriggerImpedance() As TRIGGER_IMPEDANCE
        'Sets input trigger impedance to High or Low (50 ohms).
        'SICL = INP:TRIG:IMP [HIGH|LOW]
        Get
            Return _baseSensorState._inputTriggerImpedance
        End Get
        Set(ByVal Value As TRIGGER_IMPEDANCE)
            If _refreshingPropertyPage Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _inputTriggerImpedance = Value

            cmd = "INP:TRIG:IMP " + _inputTriggerImpedance.ToString
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)

            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The getter's "Edit..." text is only a label for the row. The Editor attribute attaches
    ''' PropertiesEditor_FDO to it, and assignments made through the setter are discarded.
    ''' </summary>
    <DesignOnly(False)> _
    <DefaultValue(False)> _
    <Category("Memory")> _
    <Description("Provides for the editing and saving of frequency dependent offset tables")> _
    <Editor(GetType(PropertiesEditor_FDO), GetType(System.Drawing.Design.UITypeEditor))> _
    <[ReadOnly](True)> _
    <DisplayName("FDO Tables")> _
    <Bindable(False)> _
    <Browsable(True)> _
    Overrides Property FDOEditor() As String
        'SICL = CMEM:FDO:
        Get
            Return "Edit..."
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Read-only. It always returns "Set" and sends nothing from here.
    ''' </summary>
    <Browsable(True)> _
    <Category("System")> _
    <[ReadOnly](True)> _
    <Description("Sets the sensor's internal calender to be the same as the PC's clock" & vbCrLf & vbCrLf & "SICL = SYST:DATE YYYY,MM,DD")> _
    <DisplayName("Sensor Clock")> _
    <Bindable(False)> _
    <DefaultValue("Set")> _
    <DesignOnly(False)> _
    Public Overrides ReadOnly Property Clock() As String
        Get
            'Sets the sensor's internal calender to be the same as the PC's clock
            'SICL = SYST:DATE YYYY,MM,DD
            Return "Set"
        End Get
    End Property

    ''' <summary>
    ''' Gated on Opt_001. Without it, the value is neither stored nor sent and no refresh runs,
    ''' though RestartAfterChangeStateInfo and the wide-mask restore still do. This setter and its
    ''' two recorder-out neighbours call PrepareToChangeStateInfo before narrowing the mask to the
    ''' three recorder-out flags.
    ''' </summary>
    <DisplayName("Recorder Out Lower Limit")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Bindable(False)> _
    <DefaultValue(-33.0)> _
    <Category("Output")> _
    <Description("Sets the lower limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:LOW value")> _
    <DesignOnly(False)> _
    <Browsable(True)> _
    <[ReadOnly](True)> _
    Public Overrides Property RecorderOutLowerLimit() As Double
        'SICL = OUTP:REC:LIM:LOW value
        'given current CF units (NORM or AVG), Value = CORR:GAIN2 + 20log(CF min) - 10.0
        Get
            Return _baseSensorState._recorderOutLowerLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_STAT)
            If Opt_001 Then
                _recorderOutLowerLimit = Value
                ' Formatted through DoubleToSensorString, while RecorderOutUpperLimit sends its
                ' value with the default ToString.
                cmd = "OUTP:REC:LIM:LOW " + Globals.DoubleToSensorString(_recorderOutLowerLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Same Opt_001 gating and ordering as the lower limit; for example, 20 is sent as
    ''' "OUTP:REC:LIM:UPP 20".
    ''' </summary>
    <DisplayName("Recorder Out Upper Limit")> _
    <DesignOnly(False)> _
    <Category("Output")> _
    <Description("Sets the upper limit of recorder out in dBm" & vbCrLf & vbCrLf & "SICL = OUTP:REC:LIM:UPP value")> _
    <Browsable(True)> _
    <DefaultValue(20.0)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <[ReadOnly](True)> _
    Public Overrides Property RecorderOutUpperLimit() As Double
        'SICL = OUTP:REC:LIM:UPP value
        'given current CF units (NORM or AVG), Value = CORR:GAIN2 + 20log(CF min) + 10.0
        Get
            Return _baseSensorState._recorderOutUpperLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_STAT)
            If Opt_001 Then
                _recorderOutUpperLimit = Value
                cmd = "OUTP:REC:LIM:UPP " + _recorderOutUpperLimit.ToString
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Without Opt_001, only the restart, wide-mask restore and grid repaint run. With it,
    ''' RecorderOutCallBack decides the path. When True, the requested value is ignored and the
    ''' parent form's recorder-out mode and start menu items are clicked. When False, the state is
    ''' sent, then queried back, and the reply decides what _recorderOutState ends up holding.
    ''' </summary>
    <Category("Output")> _
    <Bindable(False)> _
    <ModesAttr(CType(25, SENSOR_MODE))> _
    <Browsable(True)> _
    <DesignOnly(False)> _
    <DefaultValue(False)> _
    <[ReadOnly](True)> _
    <Description("Disables (0) or enables (1) recorder out" & vbCrLf & vbCrLf & "SICL = OUTP:REC:STAT [0|1]")> _
    <DisplayName("Recorder Out State")> _
    Public Overrides Property RecorderOutState() As Boolean
        Get
            Return _baseSensorState._recorderOutState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or _
                                      frmSensor.ExecStateCmds.OUTP_REC_STAT)

            If Opt_001 Then
                If RecorderOutCallBack Then
                    'Prevents recursive call to RO when a user callback activates RO
                    _sensorParent.mnuModeRecorderOut.PerformClick()
                    _sensorParent.mnuStartRO.PerformClick()
                Else
                    _recorderOutState = Value
                    If _recorderOutState Then
                        cmd = "OUTP:REC:STAT 1"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    Else
                        cmd = "OUTP:REC:STAT 0"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        ' DoEvents lets pending window messages be processed before
                        ' cmdROTogglePhysicallyClicked is read. Normal mode is selected through
                        ' its menu item only when that flag is False.
                        Application.DoEvents()
                        If _sensorParent.cmdROTogglePhysicallyClicked = False Then _sensorParent.mnuModeNormal.PerformClick()
                    End If

                    ' The reply to this query, not Value, sets the final state. A reply of "1"
                    ' yields True, while "0" or an empty reply yields False.
                    cmd = "OUTP:REC:STAT?"
                    Dim rtnData As String = New String(" "c, 65535)
                    Dim rtnLenBytes As Integer = 65535

                    Dim s As ReturnStruct
                    ' SendCommand returns a ReturnStruct whose rtnData holds the reply. NUL
                    ' characters at either end are removed by the Trim that follows.
                    s = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    rtnData = s.rtnData
                    rtnData = rtnData.Trim(Chr(0))

                    If rtnData.ToUpper.Contains("1") Then
                        _recorderOutState = True
                    Else
                        _recorderOutState = False
                    End If
                End If
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' Repaints the main form's property grid. This setter never calls
            ' RefreshStateAfterPropertyChange, so the repaint is its only refresh step.
            frmMain.pg.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' This setter and TriggerOutSlope leave the command mask untouched, so their refresh runs
    ''' under whatever mask was last set. IIf returns Object, and assigning it to the String cmd
    ''' relies on implicit conversion, which requires Option Strict Off.
    ''' </summary>
    <DesignOnly(False)> _
    <DefaultValue(False)> _
    <Bindable(False)> _
    <[ReadOnly](True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Category("Output")> _
    <Browsable(True)> _
    <DisplayName("Trigger Out Enabled")> _
    <Description("Disables (0) or enables (1) trigger out" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:STAT [0:1]")> _
    Public Overrides Property TriggerOutState() As Boolean
        'Disables (0) or enables (1) trigger out
        'SICL = OUTP:TRIG:STAT [0:1]
        Get
            Return _baseSensorState._triggerOutState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _triggerOutState = Value
            cmd = IIf(_triggerOutState, "OUTP:TRIG:STAT 1", "OUTP:TRIG:STAT 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    <DesignOnly(False)> _
    <DefaultValue(False)> _
    <Browsable(True)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <Category("Output")> _
    <DisplayName("Trigger Out Slope")> _
    <Description("Sets the trigger output to positive or negative" & vbCrLf & vbCrLf & "SICL = OUTP:TRIG:SLOP [POS:NEG]")> _
    Public Overrides Property TriggerOutSlope() As TRIGGER_SLOPE
        'Determines the slope of an trigger out
        'SICL = OUTP:TRIG:SLOP [POS|NEG]                      
        Get
            Return _baseSensorState._triggerOutSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _triggerOutSlope = Value
            ' POSITIVE sends "OUTP:TRIG:SLOP POS", and every other member sends "OUTP:TRIG:SLOP
            ' NEG".
            cmd = IIf(_triggerOutSlope = TRIGGER_SLOPE.POSITIVE, "OUTP:TRIG:SLOP POS", "OUTP:TRIG:SLOP NEG")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Declared Overridable rather than Overrides. The setter writes the base instance's
    ''' _FDOEnabled directly, so the getter returns the new value at once. No mask change is made,
    ''' and True sends "SENS:CORR:CSET2:STAT 1".
    ''' </summary>
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <DefaultValue(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <Category("Sense")> _
    <Browsable(True)> _
    <DisplayName("FDO Enabled")> _
    <Description("Enabled or disabled frequency dependent offset" & vbCrLf & vbCrLf & "SENS:CORR:CSET2:STAT [0:1]")> _
    <DesignOnly(False)> _
    Public Overridable Property FDOEnabled() As Boolean
        Get
            Return _baseSensorState._FDOEnabled
        End Get
        Set(ByVal value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _baseSensorState._FDOEnabled = value
            cmd = IIf(_baseSensorState._FDOEnabled, "SENS:CORR:CSET2:STAT 1", "SENS:CORR:CSET2:STAT 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Only a stored name. The setter writes the base instance's _FDOTable without
    ''' PrepareToChangeStateInfo, a refresh or any command, so the CSET2 text in the description is
    ''' not sent from here.
    ''' </summary>
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <DefaultValue(False)> _
    <Category("Sense")> _
    <Browsable(True)> _
    <DisplayName("FDO Table Selected")> _
    <Description("Selects the FDO (frequency dependent offset) table that is to be used " & vbCrLf & vbCrLf & "SENS:CORR:CSET2 ""TABLE_NAME""")> _
    <DesignOnly(False)> _
    Overrides Property SelectedFDOTable() As String
        Get
            Return _baseSensorState._FDOTable
        End Get
        Set(ByVal Value As String)
            _baseSensorState._FDOTable = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0 to 86400 s inclusive, and silently drops anything else. The MIL option is checked
    ''' before the refresh guard, so a sensor with that option gets the error box even during a
    ''' property-page refresh. An accepted value goes straight into the base instance, so the getter
    ''' shows it at once.
    ''' </summary>
    <Browsable(True)> _
    <Bindable(False)> _
    <DefaultValue(0.0)> _
    <[ReadOnly](True)> _
    <DisplayName("UOP Latency (sec)")> _
    <Category("Basic Unattended Operation")> _
    <Description("UOP measurement latency or the time between UOP measurements (0.000 to 86400.000sec)")> _
    <DesignOnly(False)> _
    Public Overrides Property UOPLatency_sec() As Single
        Get
            'UOP Latency, time between UOP measurements
            Return _baseSensorState._UOP_Latency
        End Get
        Set(ByVal Value As Single)    'Command takes value in seconds
            'UOP Latency, time between UOP measurements. Ranges from 0.000 to 86400.000s
            'SICL = UOP:INT value
            If (Value >= 0.0 And Value <= 86400.0F) Then
                If Opt_MIL Then
                    MessageBox.Show("Option ""MIL"" does not support UOP functions", "UOP", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Property
                End If
                If _refreshingPropertyPage Then Exit Property
                PrepareToChangeStateInfo()
                _baseSensorState._UOP_Latency = Value
                ' The custom format "#.000" always gives three decimals and drops a lone leading
                ' zero. So 2.5 becomes "UOP:INT 2.500", 0.5 becomes "UOP:INT .500", and 0 becomes
                ' "UOP:INT .000".
                cmd = "UOP:INT " + _baseSensorState._UOP_Latency.ToString("#.000")
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes this object's _UOCROEn, while the getter reads the base instance's. True sends
    ''' "UOP:BAS:ROEN 1". No mask change is made.
    ''' </summary>
    <DefaultValue(False)> _
    <DesignOnly(False)> _
    <Category("Basic Unattended Operation")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("UOP Recorder Out State")> _
    <Description("Disables (0) or enables (1) recorder output when UOP is started")> _
    <Browsable(True)> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property UOPRecorderOutEnabled() As Boolean
        'Disables (0) or enables (1) recorder output when UOP is started
        'SICL = UOP:BAS:ROEN [0:1]
        Get
            Return _baseSensorState._UOCROEn
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage Then Exit Property
            PrepareToChangeStateInfo()
            _UOCROEn = Value
            cmd = IIf(_UOCROEn, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Expects "RCL,n,name" or "SAV,n,name", with n between FIRST_REGISTER and LAST_REGISTER. The
    ''' register is first named with MEM:STAT:DEF and then recalled or saved. For example,
    ''' "SAV,3,Bench" sends MEM:STAT:DEF "Bench",3 and then *SAV 3. For any non-blank text, the
    ''' parent form then re-reads the sensor state and redraws the averages and frequency labels.
    ''' </summary>
    <DesignOnly(False)> _
    <Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & vbCrLf & vbCrLf & "SICL = *SAV [0..9]" & vbCrLf & "SICL = *RCL [0..9]")> _
    <DefaultValue(False)> _
    <Category("Memory")> _
    <Browsable(True)> _
    <Editor(GetType(PropertiesEditor_SaveRecall), GetType(System.Drawing.Design.UITypeEditor))> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DisplayName("Save/Recall State")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    Public Overrides Property SaveRecall() As String
        Get
            Return "Click button"
        End Get
        Set(ByVal Value As String)
            If IsNothing(Value) Then Exit Property

            ' This also catches "", because comparing a String with Nothing in VB treats Nothing
            ' as the empty string.
            If Value = Nothing Then Exit Property
            If Value.Trim.Length = 0 Then Exit Property
            Dim strSplit() As String


            ' PrepareToChangeStateInfo runs for any non-blank text, including text that matches
            ' neither prefix.
            PrepareToChangeStateInfo()
            ' Contains matches anywhere in the text, and RCL is tested first, so text holding both
            ' "RCL," and "SAV," is handled as a recall.
            If Value.Contains("RCL,") Then
                strSplit = (Value.Split(","c))
                ' Exactly three comma-separated parts are required. A name that contains a comma
                ' makes four parts, and the request sends no command.
                If strSplit.GetUpperBound(0) = 2 Then
                    If IsNumeric(strSplit(1)) Then
                        ' IsNumeric accepts text such as "3" or "2.5". CInt then rounds to an
                        ' Integer with ties to even, so "2.5" selects register 2, before the range
                        ' check runs.
                        Dim reg As Integer = CInt(strSplit(1))
                        If reg >= FIRST_REGISTER And reg <= LAST_REGISTER Then
                            ' The trimmed name is placed between double quotes, and the register
                            ' number follows a comma. The register is named first, then recalled.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ + strSplit(2).Trim + """," + reg.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " + reg.ToString)
                        End If
                    End If
                End If
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                ' The wide mask is set before the refresh on this path, unlike the setters that
                ' narrow it first, because a recall can replace any of the settings covered by
                ' that mask.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ElseIf Value.Contains("SAV,") Then
                strSplit = (Value.Split(","c))
                strSplit = (Value.Split(","c))
                If strSplit.GetUpperBound(0) = 2 Then
                    If IsNumeric(strSplit(1)) Then
                        Dim reg As Integer = CInt(strSplit(1))
                        If reg >= FIRST_REGISTER And reg <= LAST_REGISTER Then
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF """ + strSplit(2).Trim + """," + reg.ToString)
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " + reg.ToString)
                        End If
                    End If
                End If
                ' The save path skips RefreshStateAfterPropertyChange; it only restarts and
                ' restores the wide mask.
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If   'END save recall
            ' Runs for RCL, SAV and unrecognised text alike. After the re-read and label updates,
            ' frmMain.PropertyPageObject is set to this object again.
            _sensorParent.ReadSensorState()
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()
            frmMain.PropertyPageObject = Me
        End Set
    End Property

    ''' <summary>
    ''' This setter has no _refreshingPropertyPage guard. Only values from
    ''' RECORDER_OUT_AVG_CUTOFF_MIN to RECORDER_OUT_AVG_CUTOFF_MAX are stored and poked into the
    ''' sensor; out-of-range values still run the refresh, restart and wide-mask restore. For
    ''' example, 0.5 sends "DIAG:POKE f,1,0.5", while 40 sends nothing.
    ''' </summary>
    <Browsable(True)> _
    <Category("Output")> _
    <[ReadOnly](True)> _
    <DefaultValue(32.0)> _
    <Bindable(False)> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DesignOnly(False)> _
    <DisplayName("RO Cutoff Freq (Hz)")> _
    <Description("Recorder out cutoff frequency (0.001Hz to 120.000Hz)")> _
    Overrides Property ROCutOffFreq() As Double
        'Recorder out cutoff frequency
        'Example 1Hz cutoff frequency
        'Sensor command, f,1,1
        'SICL = DIAG:POKE f,1,1
        Get
            Return _baseSensorState._recorderOutFC
        End Get
        Set(ByVal Value As Double)
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or _
                                  frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or _
                                  frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            PrepareToChangeStateInfo()
            If (Value <= RECORDER_OUT_AVG_CUTOFF_MAX And Value >= RECORDER_OUT_AVG_CUTOFF_MIN) Then
                _recorderOutFC = Value
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," + _recorderOutFC.ToString)
            End If
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' An application-side setting: nothing is sent to the sensor, and no prepare or refresh runs.
    ''' The value is written both to this object's _timeOut_mS and to the base instance's TimeOut_ms
    ''' property, which the getter reads.
    ''' </summary>
    <Browsable(True)> _
    <Category("Application")> _
    <ModesAttr(SENSOR_MODE.NotUnattended)> _
    <DesignOnly(False)> _
    <Description("Sets maximum measurmeent time or timeout which is an Application setting")> _
    <[ReadOnly](True)> _
    <Bindable(False)> _
    <DefaultValue(False)> _
    <DisplayName("Time Out (ms)")> _
    Public Overrides Property TimeOut_ms() As Integer
        Get
            Return _baseSensorState.TimeOut_ms
        End Get
        Set(ByVal Value As Integer)
            _timeOut_mS = Value
            _baseSensorState.TimeOut_ms = Value
        End Set
    End Property

#Region "Trace"

    ''' <summary>
    ''' Hidden from the grid. Accepts 0.0005 to 10.0 s inclusive. The value goes into this object's
    ''' _traceWidth_sec, while the getter reads the base instance's TraceTime_sec property. The
    ''' command text comes from DoubleToSensorString.
    ''' </summary>
    <DesignOnly(False)> _
    <Browsable(False)> _
    <Category("Trace")> _
    <Description("Trace sweep time (0.0001 sec to +10.0 sec)")> _
    <Bindable(False)> _
    <DefaultValue(-10.0)> _
    <[ReadOnly](True)> _
    <DisplayName("Trace time (seconds)")> _
    Public Overrides Property TraceTime_sec() As Double
        'This output queue message reads the sensor measurement time
        'SICL = SENS:TRAC:TIME n
        Get
            Return _baseSensorState.TraceTime_sec
        End Get
        Set(ByVal Value As Double)
            'This output queue message reads the sensor measurement time
            'SICL = SENS:TRAC:TIME n
            'Value in seconds:
            'value: .0005 to 10.0
            If Value >= 0.0005 And Value <= 10.0 Then
                ' The refresh guard sits inside the range check, so an out-of-range value is
                ' dropped whether or not a refresh is in progress.
                If _refreshingPropertyPage Then Exit Property
                PrepareToChangeStateInfo()
                _traceWidth_sec = Value
                cmd = "SENS:TRAC:TIME " + Globals.DoubleToSensorString(_traceWidth_sec)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden pass-through to the base instance's TraceResolution property in both directions. No
    ''' command is sent from here.
    ''' </summary>
    <Browsable(False)> _
    <Category("Trace")> _
    <Description("Trace resolution can be low res (up to 230 points), MRES (up to 1000 points) or XRES (up to 16000 points)")> _
    <DesignOnly(False)> _
    <Bindable(False)> _
    <DisplayName("Trace resolution")> _
    <[ReadOnly](True)> _
    <DefaultValue(0)> _
    Public Overrides Property TraceResolution() As TRACE_RESOLUTION
        Get

            Return _baseSensorState.TraceResolution
        End Get
        Set(ByVal Value As TRACE_RESOLUTION)
            _baseSensorState.TraceResolution = Value
        End Set
    End Property

#End Region

#End Region

#Region "Sub New"

    ''' <summary>
    ''' Stores a reference to the given object, not a copy. Later writes through _baseSensorState,
    ''' such as those in FDOEnabled and UOPLatency_sec, therefore change that shared instance. It
    ''' must be called before any getter in this class is used.
    ''' </summary>
    Sub SetBaseSensorState(ByVal _snsrState As CSensorState)
        _baseSensorState = _snsrState
    End Sub
    ''' <summary>
    ''' Passes the parent form and the communication object to CSensorState and turns
    ''' RecorderOutCallBack on. Until other code clears it, setting RecorderOutState goes through
    ''' the parent form's menu items.
    ''' </summary>
    Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        MyBase.New(parent, snsr)
        RecorderOutCallBack = True
    End Sub
#End Region

End Class
