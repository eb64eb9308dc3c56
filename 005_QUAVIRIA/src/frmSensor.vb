' Declares the fields, constants and events of a Windows Forms window that implements
' IMeasurementSource and talks to a sensor through a HID_SICL interface object and a
' C_iWrite_iRead wrapper. Both are declared WithEvents, so handlers elsewhere in the class can
' bind to their events with Handles clauses. The fields include the designer's menu and button
' controls, run-state flags, pause locks, timers, delegate fields and logging state, all shared by
' every member of the form. Many settings come in current/saved pairs, such as measurement mode,
' trigger source and the RO rate and averages, so a mode can be entered and the earlier values put
' back afterwards. Three nested ExecStateCmds masks select which groups of sensor settings an
' operation covers.
Option Explicit On
Option Infer Off
Imports HID_SICL.HID_SICL
Imports System.Threading
Imports System.Timers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

#Region "Boilerplate"
    ''' <summary>
    ''' Container for designer-created components; it stays Nothing until the designer code creates
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents on every control lets event handlers anywhere in the partial class attach
    ''' with Handles, and reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents mnuSetup As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuOptSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdOptimizeSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdOptimizeAndLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdLockSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdUnlockSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDefaultSizeLock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrigger As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuTSContinuous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSSingle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTSDisplayUpdateMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSUpdateCompleteMeasurement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSUpdateIntermediateResults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSClearDisaplyOnStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTSTriggerSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceImmediate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceExternal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTriggerSourceInternal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTSLatency As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The latency items range from 5 ms to 5000 ms, ten choices in all.
    ''' </summary>
    Friend WithEvents mnuTS_5ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_10ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_20ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_50ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_100ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_200ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_500ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_1000ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_2000ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTS_5000ms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdMeasure As UButton
    Friend WithEvents cmdRefreshAvgs As UButton
    Friend WithEvents cmdAbort As UButton
    Friend WithEvents cmdErrorMsgs As UButton
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuLogInsertCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartUOP As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SaveDataToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DoNotSaveDataToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartRO As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuHaltRO As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MinMaxOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdResetMinMax As UButton
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigureUserPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetAsUserPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserPresetOnStartupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearUserPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAveragesValueHidden As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RelativeEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ovlTimeOut As CMagicCircle
    Friend WithEvents mnuModeTrace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblTraceGate As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FreqeuncyDependentOffsetFDOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDOSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetUOPMeasurementIntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

    ''' <summary>
    ''' Both pause constants equal 1, so a comparison cannot tell them apart; what a 1 means depends
    ''' on which field holds it, requestPauseLock or requestPauseGrantedLock.
    ''' </summary>
    Public Const PAUSE_REQUESTED As Integer = 1
    Public Const PAUSE_GRANTED As Integer = 1

    '---------------------------------------------------
    'For writing with buffers
    Public Const MAX_BUFFER_SIZE As Integer = 65535

    '---------------------------------------------------
    Private Const CMD_MEASURE_TEXT As String = "Measure"
    Private Const CMD_CONTINUOUS_TEXT As String = "Continuous"
    Private Const START_REC_OUT_CAPTION As String = "Start RO"
    Private Const HALT_REC_OUT_CAPTION As String = "Halt RO"
    Private Const READ_CMD As String = "READ?"
    Private Const FETCH_CMD As String = "FETC?"
    Private Const PRESET_CMD As String = "SYST:PRES"
    ''' <summary>
    ''' Stepping up from MIN_FONT_SIZE by FONT_INCR lands exactly on MAX_FONT_SIZE: 15 + 7 × 5 = 50,
    ''' which gives eight sizes (15, 20, …, 50).
    ''' </summary>
    Private Const MAX_FONT_SIZE As Long = 50
    Private Const MIN_FONT_SIZE As Long = 15
    Private Const FONT_INCR As Long = 5
    ''' <summary>
    ''' Long like the limits above, so comparisons against MIN_FONT_SIZE and MAX_FONT_SIZE need no
    ''' conversion.
    ''' </summary>
    Private currFontSize As Long


    ''' <summary>
    ''' Despite its constant-style name this is a writable field; Size is a structure, so it reads
    ''' as 0 × 0 until assigned.
    ''' </summary>
    Private DEFAULT_SIZE As Size

    Private _treeNode As TreeNode
    'This variable is used for the callback action
    '    used to validate mapping between a native
    '    driver handle and a Labview client handle
    Public devName As String
    ''' <summary>
    ''' devCnt, devIdx, devPath, devSN and devAddr are Public, so code outside the form can read or
    ''' overwrite the device identity directly.
    ''' </summary>
    Public devCnt As Integer
    Public devIdx As Integer
    Public devPath As String
    Public devSN As String
    Public devAddr As Integer
    Friend WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL

    '
    Private Const DEFAULT_TIME_OUT_ms As Integer = 10000
    ''' <summary>
    ''' Has no initializer, so it holds 0 until code assigns it; DEFAULT_TIME_OUT_ms is the 10 000
    ''' ms value.
    ''' </summary>
    Public TMO_ms As Integer    'default at 10 seconds


    ''' <summary>
    ''' Public flag, so any caller can see or set whether a write is under way.
    ''' </summary>
    Public iwriteInProgress As Boolean
    Public ireadInProgress As Boolean   'not currently used

    Private cmd As String
    ''' <summary>
    ''' These three colors are captured so the measure and continuous buttons can be put back to
    ''' their normal look after a run.
    ''' </summary>
    Private btnMeasureBackground As System.Drawing.Color    'because the background changes dpeending on run state
    Private btnContinuousBackground As System.Drawing.Color
    Private btnMeasureForeground As System.Drawing.Color    'because the foreground changes dpeending on run state

    'reading
    Private bytesSent As Integer
    Private buf As String
    Private bufLen As Integer
    Private reason As Short
    Private bytesReceived As Integer

    ''' <summary>
    ''' Each lock field starts at 0, which equals neither pause constant, so a fresh form reads as
    ''' having no pause requested and none granted.
    ''' </summary>
    Private requestPauseLock As Integer 'set to PAUSE_REQUESTED if pause requested
    Private requestPauseGrantedLock As Integer


    'progress bar
    Private Const UPDATE_PROGRESS_BAR_MINIMUM As Integer = 5000
    ''' <summary>
    ''' With a 1000 ms update interval, the default 60 000 ms cycle gives 60 progress-bar steps (60
    ''' 000 / 1000).
    ''' </summary>
    Private Const UOP_PROGRESS_BAR_UPDATE_INTERVAL As Integer = 1000
    Private totalUOPTime_ms As Integer = 60000     'total UOP cycle time (the timer menu item and dlgUOPTimer start at 60 sec)
    Private remainingUOPTime_ms As Integer 'remaining time before timer interrupt in UOP cycle
    'below are only used for restore
    Private blnUpdateProgressBar As Boolean            'True if this timed out prompted us to do a timed UOP
    ''' <summary>
    ''' The minimum, maximum and label saved here let the time-out progress display be restored
    ''' after a timed UOP cycle borrows it.
    ''' </summary>
    Private intProgBarMin_Saved As Integer
    Private intProgBarMax_Saved As Integer
    Private strTMOLabel_Saved As String

    Private blnTimedUOPCanceled As Boolean

    'trimmed down 
    Friend snsrMode As SENSOR_MODES

    ''' <summary>
    ''' Declared with Implements, so a listener subscribed through an IMeasurementSource reference
    ''' receives the events this form raises.
    ''' </summary>
    Public Event Disconnect As IMeasurementSource.DisconnectEventHandler Implements IMeasurementSource.Disconnect

    Public Event NewData As IMeasurementSource.NewDataEventHandler Implements IMeasurementSource.NewData
    Public Event NewOffset As IMeasurementSource.NewOffsetEventHandler Implements IMeasurementSource.NewOffset

    ''' <summary>
    ''' Typed As Object, so member calls on it are late-bound and checked only at run time.
    ''' </summary>
    Private commandQue As Object

    Private Const POINTS_PER_INCH As Double = 72.0F
    ''' <summary>
    ''' A typographic point is 1/72 inch, so this is about 0.013889. The 72.0F Single literal is
    ''' widened to Double without loss because 72 is exact in Single.
    ''' </summary>
    Private Const INCHES_PER_POINT As Double = 1 / POINTS_PER_INCH


#Region "Setup Communiations With Sensor"

    '----------------------------------------------------------------
    '
    'Communication with Sensor
    '
    '----------------------------------------------------------------
    Private blnExp_StopAllMeasurements As Boolean

    Public Event DeviceChange As DeviceChangeEventHandler
    Friend SurpriseDisconnect As Boolean

    Friend _restartContinuous As Boolean

    Private tmrContinuousRestartCntr As Integer

    Private testRestartCntr As Integer

    Private tickleCharacters As Char()
    Friend HALT_ALL As Boolean
    ''' <summary>
    ''' _snsr and _snsrState are WithEvents, so replacing either object detaches handlers from the
    ''' old instance and attaches them to the new one; _snsrStateRO is not, so it raises nothing to
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents _snsr As C_iWrite_iRead
    Friend _snsrStateRO As CSensorState_RO
    Friend WithEvents _snsrState As CSensorState

    Friend continuousMeasurements As CONTINUOUS_MEASUREMENTS

    Private _readCallbackReturned As READ_CALLBACK_RETURNED
    Friend _slReadReturned As Object
    '-------------------------------------------------------
    Dim timeOut_ms As Integer
    Dim triggerSource As TRIGGER_SOURCE
    Dim triggerLevel As Double
    Dim triggerHysterisis As Double
    Dim triggerOutEnabled As Boolean
    Dim triggerPolarity As TRIGGER_SLOPE
    Dim measurementRate As MEASUREMENT_RATE
    Private _fetchOrRead As FETCH_READ      'to keep track of last time we used FETC?, save previous FFREFETCH value
    Dim startupSettings As Boolean
    ''' <summary>
    ''' Friend flag that other code in the assembly can set while it updates controls itself.
    ''' </summary>
    Friend ignoreGUIPropertyChange As Boolean
    '------------------------------------------------------------
    Private _blnStartingUp As Boolean
    ''' <summary>
    ''' Friend, so code elsewhere in the assembly can read and change the single-measurement flag
    ''' and the measurement counter.
    ''' </summary>
    Friend _blnSingleMeasurement As Boolean
    Private _blnSingleMeasurementStarted As Boolean
    Friend blnMeasurementPauseRequested As Boolean
    Friend MeasCntr As Integer
    Friend lastRefresh_ticks As Long


    ''' <summary>
    ''' Besides the interface events, the form raises its own restart, time-out and loop events for
    ''' other listeners.
    ''' </summary>
    Public Event MeasurementLoopRestart As MeasurementLoopRestartEventHandler
    Public Event TimedOut As TimedOutEventHandler
    Public Event MeasurementLoop As MeasurementLoopEventHandler
    Private _logComment As String
    Private _userDefinedPresetWithThisVersion_Ok As Boolean

    Private objRefresh As Object
    Private _blnPerfromARefresh As Boolean


    Private stdFont As System.Drawing.Font
    Private rtnVal As Double 'To store value returned by relative function
    Private t_DockingOffset As Double
    Private b_DockingOffset As Double
    Private drawingRect As System.Drawing.RectangleF
    Private OptimizeSize As Boolean

    Private _useFetch As Boolean

    Private _SensorIdentity As System.Windows.Forms.TreeNode                                        'for keeping track of option version
    Friend _ID As CSensorID
    Private _averagesWhenEnteringUOP As Integer
    Private _autoAveragingEnabledWhenEnteringUOP As Boolean     'change to class variable
    Private _UOPStartedFromRO As Boolean
    Private savedTriggerSource As TRIGGER_SOURCE
    Private savedTriggerContinuous As Boolean
    Private savedUpdateMeasurementIntermediate As Boolean       ' For continuous measurements, plot after every step, or just at end

    Private _blnOpenedFirstMeterAndStripChart As Boolean

    Friend UsedGUIToChangeFrequencyOrAverages As Boolean    'set to true if we changed mode, freq. or averages
    '-------------------------RO-------------------------
    Private saved_RO_MRATE As MEASUREMENT_RATE                      '<- saved measurement rate (needed because SML restores previous rate)
    Private saved_RO_AVERAGE As Integer                         '<- saved average count (needed because SML restores previous count)
    Private saved_RO_AVERAGE_STATE As Boolean
    Private saved_RO_SDET As Boolean
    Private saved_RO_INIT_CONT As Boolean                       '<- saved continuous measurement state
    Private saved_RO_Continuous_Interval As Integer
    Private saved_RO_Timer_Continuous As Boolean
    Private saved_RO_ContinuousMeasurements As CONTINUOUS_MEASUREMENTS                          '<- saved sweep mode
    Private blnROResumeMeasurements As Boolean

    Private _newMeasurementSink As Boolean              'set if we are to add sink (only if first time).  We check this flag when using for scans
    Private frmLastMeter As frmMeter
    Private frmLastStripChart As frmStripChart
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so its handlers must marshal to the UI thread before touching controls; the same
    ''' applies to measLatencyTimer and _modeSwitchDelay.
    ''' </summary>
    Friend WithEvents _measLatencyRestartTimer As System.Timers.Timer
    Friend cmdROTogglePhysicallyClicked As Boolean

#End Region
#Region "Logging stuff"
    ''' <summary>
    ''' A StreamWriter buffers its output, so logged data reaches the file only after a flush or
    ''' close.
    ''' </summary>
    Private logStream As System.IO.StreamWriter
    Private logData As Boolean
    Private logDataFile As String
    Private logDataIndex As Long
#End Region
#Region "Exec State Flags"
    ''' <summary>
    ''' The empty flag set: Or-ing it into a mask changes nothing, and And-ing with it clears every
    ''' bit.
    ''' </summary>
    Public Const NoCmds As ExecStateCmds = CType(0, ExecStateCmds)
    ''' <summary>
    ''' The three masks nest. AllCmdsExceptFixed repeats every name here and adds SYST_DATE and
    ''' SYST_TIME, and AllCmds adds the SERV_* identity, version and range flags plus OPT. Each mask
    ''' lists its names in full, so a flag added to one must be added to the larger ones to keep the
    ''' nesting.
    ''' </summary>
    Public Const AllCmdsExceptFixedTimeDate As ExecStateCmds = ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.OUTP_REC_FC
    Public Const AllCmdsExceptFixed As ExecStateCmds = ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC
    Public Const AllCmds As ExecStateCmds = ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or ExecStateCmds.UOP_BAS_ROEN Or ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or ExecStateCmds.OUTP_REC_FC
#End Region
#Region "Measure and Measurement State"

    ''' <summary>
    ''' measState is the live mode; savedMeasMode and savedSetupForChange hold earlier modes to
    ''' return to after a temporary change.
    ''' </summary>
    Friend measState As Meas_State_Def             '<- my measureing state
    Friend savedMeasMode As Meas_State_Def
    Friend savedSetupForChange As Meas_State_Def

    Friend WithEvents measLatencyTimer As System.Timers.Timer

    ''' <summary>
    ''' Delegate fields stay Nothing until assigned, and invoking one that is still Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Friend SUFC As delSetupForChange


    Friend RSML As delReStartMeasurmentLoop
    Friend RSML_Intermediate As delReStartMeasurmentLoop
    Friend WithEvents _modeSwitchDelay As System.Timers.Timer

    Friend RSML_WhenComplete As delReStartMeasurmentLoop

    'time out processing is done here because of my limited ability
    'to handle threading between two form instances
    Private lastTimeOut As ToolStripMenuItem

    Friend Latency As delMeasurementLatency

    Friend ClearMeasuredValue As delClearMeasuredValue

#End Region
#Region "UOP"

    '-------------------------UOP------------------------
    'These variables are needed for save/restore of UOP parameters
    Private parmChangingSavedMeasMode As Meas_State_Def
    ''' <summary>
    ''' Like the delegate fields above, it must be assigned before it is invoked.
    ''' </summary>
    Friend SetupForSingleMeasurements As delSetupForSingleMeasurements
#End Region
#Region "Window controls"

#End Region
#Region "Macro Do File"

    Dim _restartMeasurements As Boolean
    ''' <summary>
    ''' An ExecStateCmds mask, built from the flag constants above, that records which command
    ''' groups apply.
    ''' </summary>
    Private _cmdMask As ExecStateCmds
#End Region


    ''' <summary>
    ''' Holds the running min/max-hold value, while the two relative fields hold the reference and
    ''' the value derived from it.
    ''' </summary>
    Private minMaxHoldValue As Double
    Private dblRelativeReference As Double
    Private dblRelativeValue As Double

    '------------------------------------------------------------------------------'
    'Measurement Loop Constants
    '------------------------------------------------------------------------------'
    Friend Const SINGLE_MEAS_INTERVAL_ms As Integer = 5

    Private slObject As Object

    Private fadingFormThread As Thread
    Private LastReturnValue As String
    Private blnTraceCommandSent As Boolean
    ''' <summary>
    ''' The default trace length, 1000, is kept separately from _traceLength, which can change at
    ''' run time.
    ''' </summary>
    Public Const DEFAULT_TRACE_LEN As Integer = 1000
    Friend WithEvents frmTrace As frmTrace
    Public _traceStart_sec As Single
    Public _traceLength As Integer
    ''' <summary>
    ''' An array field that is Nothing until allocated, so code must check it before indexing.
    ''' </summary>
    Private _trace As System.Drawing.PointF()
    Private storedErrorMessages As String()
    Private abortClicked As Boolean
    Private saveRecallmeasMode As Meas_State_Def
    Public Event StateTransitionManagerEvent_0 As StateTransitionManagerEvent_0EventHandler
    ''' <summary>
    ''' Not declared WithEvents, so its Elapsed handler can only be attached with AddHandler, and
    ''' like the other timers it fires off the UI thread.
    ''' </summary>
    Private fireStateTransitionManagerTimer As System.Timers.Timer
    ''' <summary>
    ''' A tab character, used as the field delimiter when building tab-separated text.
    ''' </summary>
    Private Const TAB_DELIM As Char = ControlChars.Tab
    Private stateString As String
    Public selectedTableName_SENSOR As String

End Class
