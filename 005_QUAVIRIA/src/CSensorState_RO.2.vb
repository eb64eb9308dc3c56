Imports System.ComponentModel
Imports System.Text

''' <summary>
''' View of a sensor in recorder-out mode. Every getter reads from _baseSensorState. Setters instead
''' write this instance's inherited fields and send the matching command through _snsrComm. So a
''' value written here shows through its getter only once the base object holds it.
''' </summary>
Public Class CSensorState_RO
    Inherits CSensorState

    ' method simulated inheritance variable
    Friend _baseSensorState As CSensorState
    ''' <summary>
    ''' This is the last command text, shared by many setters. TriggerSlope depends on the order in
    ''' which it is written, because the TriggerSource setter writes it too.
    ''' </summary>
    Private cmd As String
    ''' <summary>
    ''' While True, writes to RecorderOutState are routed through the recorder-out menu items
    ''' instead of sending OUTP:REC:STAT directly.
    ''' </summary>
    Public RecorderOutCallBack As Boolean
    ''' <summary>
    ''' Register bounds, inclusive. SaveRecall checks the same 0 to 9 range with literals.
    ''' </summary>
    Const FIRST_REGISTER As Integer = 0, LAST_REGISTER As Integer = 9
    ''' <summary>
    ''' Limits used by ROCutOffFreq, inclusive at both ends.
    ''' </summary>
    Const RECORDER_OUT_AVG_CUTOFF_MAX As Double = 32
    Const RECORDER_OUT_AVG_CUTOFF_MIN As Double = 0.001
    Const RECORDER_OUT_NORM_CUTOFF_MAX As Double = 81
    Const RECORDER_OUT_NORM_CUTOFF_MIN As Double = 0.001
    ''' <summary>
    ''' Written only by the TimeOut_ms setter.
    ''' </summary>
    Private _timeOut_mS As Integer

    ' method simulated inheritance
    Public Sub SetBaseSensorState(ByVal _snsrState As CSensorState)
        ' Only the reference is kept, so whatever the base object holds later is what the getters
        ' of this class return. Until this runs, _baseSensorState is Nothing, and any getter that
        ' reads through it throws NullReferenceException. The getters that do not read through it
        ' are UOPInProgress with _opt_UOP off, CopyServiceInfo, Clock, SensorFWUpdate and
        ' SaveRecall.
        _baseSensorState = _snsrState
    End Sub

    Public Sub New(ByVal parent As frmSensor, ByVal snsr As C_iWrite_iRead)
        ' The form and the communication object are passed to the CSensorState constructor, which
        ' VB requires as the first statement. _baseSensorState is not set here, so
        ' SetBaseSensorState has to be called before any getter that reads through it is used.
        MyBase.New(parent, snsr)
        ' Starts True, so RecorderOutState changes go through the menu items until something
        ' clears this flag.
        RecorderOutCallBack = True
    End Sub

    '*****************************************************************************
    '* Name: IsHex
    '* Purpose: This routine checks if a string of characters are allowed as values
    '* for hex entries.
    '* Parameters:
    '*  strInput
    '* Returns:
    '*  Boolean
    '* Notes: Returns True if all characters in strng are allowed for a HEX entry.
    '*
    '*****************************************************************************
    Public Function IsHex(ByVal strInput As String) As Boolean
        ' i is a 1-based position because Mid counts characters from 1. Mid(s, 0, 1) would throw
        ' ArgumentException, so the loop must not start at 0.
        Dim i As Integer

        ' In VB, Len of Nothing is 0, so a Nothing string also returns False here.
        If Len(strInput) <= 0 Then  '  Are there any characters to check?
            ' An empty string is rejected here. Without this check the loop below would find no
            ' bad character and fall through to True, so "" would count as valid hex.
            Return False
        End If
        ' Mid is 1-based, so the loop runs from 1 to Len.
        For i = 1 To Len(strInput)
            ' Check each character against our pattern.
            If Not (Mid(strInput, i, 1) Like "[0-9a-fA-F]") Then  'Yes-No
                ' The first character that fails the pattern ends the scan. For "1F3G", the
                ' characters 1, F and 3 match, G at position 4 does not, and False is returned
                ' without looking further. A space, a sign or a "0x" prefix fails the same way, so
                ' "0x1F" returns False at the x.
                Return False
            End If
        Next
        ' Reached only when every position matched, as for "00ff" or "A1B2". Both letter cases are
        ' listed in the pattern, so the result does not depend on the case of the input.
        Return True
    End Function

#Region "read/write Operations for Sensor State"
#Region "OPTIMIZED"
    ''' <summary>
    ''' Reads come from the base object and writes go to this instance, and both directions depend
    ''' on this instance's _opt_UOP. The setter sends no command and calls none of the prepare,
    ''' refresh or restart steps that the other setters use. It only records a value locally.
    ''' </summary>
    <Bindable(False), _
        Category("Basic Unattended Operation"), _
        Description("Inidicate whether or not UOP is in progress" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = UOP:ACT?"), _
        DefaultValue(""), _
        [ReadOnly](True), _
        Browsable(True), _
        DisplayName("UOP In Progress"), _
        ModesAttr(42), _
        DesignOnly(False)> _
    Overrides Property UOPInProgress() As Boolean
        Get
            ' The base object's UOPInProgress is read only when this instance's _opt_UOP is set.
            ' Otherwise the getter always returns False.
            If _opt_UOP Then
                ' This reads the base object's property rather than its field, so the base
                ' object's own getter logic runs here.
                Return _baseSensorState.UOPInProgress
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Without _opt_UOP any write is stored as False.
            If _opt_UOP Then
                ' The written value lands only in this instance's _UOPInProgress, while the getter
                ' reads the base object. A True written here therefore shows only once the base
                ' object reports True as well.
                _UOPInProgress = Value
            Else
                _UOPInProgress = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no setter and no local field behind this value. The text returned is whatever the
    ''' base object's _options holds at the moment of the read, so it changes as soon as that field
    ''' changes.
    ''' </summary>
    <Category("Service"), _
        Description("Option string" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = *OPT?"), _
        Bindable(False), _
        Browsable(True), _
        DefaultValue(""), _
        DesignOnly(False), _
        [ReadOnly](True), _
        ModesAttr(42)> _
    Overrides ReadOnly Property Options() As String
        Get
            ' The option string comes from the base object's field, not from this instance.
            Return _baseSensorState._options
        End Get
    End Property

    ''' <summary>
    ''' The range check for the count is in the setter, not in the attributes. The Editor attribute
    ''' attaches PropertiesEditor_Averages as the UI type editor for this property in a property
    ''' grid.
    ''' </summary>
    <DefaultValue(100), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Averages per Measurement"), _
        Description("Number of averages to take for a measurement. Valid range 1..1024" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SENS:AVER:COUN value"), _
        ModesAttr(41), _
        Editor(GetType(PropertiesEditor_Averages), GetType(System.Drawing.Design.UITypeEditor))> _
    Overrides Property Averages() As Integer
        Get
            ' The negative check looks at this instance's _averages, but the value returned is the
            ' base object's.
            If _averages < 0 Then
                ' The break fires only for a negative local count and does not change the value
                ' returned. With no debugger attached, the runtime may offer to start one instead.
                Debugger.Break()
            End If
            ' For example, a count of 16 written by the setter shows here only once the base
            ' object's _averages is also 16. Until then, the older base value is returned.
            Return _baseSensorState._averages
        End Get
        Set(ByVal Value As Integer)
            ' Counts outside 1..1024 are dropped. Nothing is stored, sent or refreshed, and the
            ' mask is left as it was.
            If Value >= 1 And Value <= 1024 Then
                ' PrepareToChangeStateInfo runs before the mask is narrowed here. Several other
                ' setters narrow the mask first.
                PrepareToChangeStateInfo()
                ' At FAST rate the new count is neither stored nor sent. Only the refresh,
                ' restart, mask restore and label update run, so the count cannot be changed from
                ' here at that rate.
                If Me._MRAT = MEASUREMENT_RATE.FAST Then
                    ' The narrowed mask selects only AVER_COUN. So on this FAST path, the refresh
                    ' and restart run with just that item selected, even though no count was sent.
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN)
                    RefreshStateAfterPropertyChange()
                    RestartAfterChangeStateInfo()
                    ' This is the full mask every setter restores after a change. The list is
                    ' repeated literally in each setter, so an ExecStateCmds item added to one
                    ' copy must be added to every copy.
                    _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                    ' On this path the averages label is updated after the full mask is back. On
                    ' the normal path below, the label update comes before the mask restore.
                    _sensorParent.UpdateAveragesLabel()
                    ' Leaving here skips both the store into _averages and the SENS:AVER:COUN
                    ' command, so at FAST rate the local count keeps its earlier value. A later
                    ' rate change from MeasuremntRate does not send the skipped count either.
                    Exit Property
                End If
                ' On the normal path the mask is also narrowed after PrepareToChangeStateInfo, the
                ' same order as on the FAST path above.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN)
                ' Value is already known to lie in 1..1024 here. For example, 256 is stored as
                ' 256, while 0 or 2000 never reach this line.
                _averages = Value
                If _averages < 0 Then
                    Debugger.Break()
                End If
                ' The count is sent as a plain integer, so 256 goes out as "SENS:AVER:COUN 256".
                ' This setter uses the longer SENS:AVER:COUN header, while AverageState and
                ' StepDetect send AVER:STAT and AVER:SDET.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SENS:AVER:COUN " & _averages.ToString())
                ' The refresh and the restart run while only AVER_COUN is set in the mask.
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.UpdateAveragesLabel()
                ' The full mask is restored last, after the label update, so every item is
                ' selected again once the setter returns.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the base field. The setter depends on _refreshingPropertyPage and on this
    ''' instance's measurement rate, and it narrows the mask to the averaging group only after
    ''' PrepareToChangeStateInfo has run.
    ''' </summary>
    <DefaultValue(True), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Averaging Enabled"), _
        Description("Indicates whether averageing is enabled or disabled" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = AVER:STAT [0|1]"), _
        ModesAttr(41)> _
    Overrides Property AverageState() As Boolean
        Get
            Return _baseSensorState._averageState
        End Get
        Set(ByVal Value As Boolean)
            ' While _refreshingPropertyPage is set, writes are ignored: no command, no mask change
            ' and no refresh. Most setters open with this guard. Averages, Frequency, ROCutOffFreq
            ' and TimeOut_ms do not.
            If _refreshingPropertyPage = True Then Exit Property
            ' Here PrepareToChangeStateInfo comes before the mask is narrowed. Frequency,
            ' DutyCycle, Units and the trigger setters narrow the mask first and prepare second.
            PrepareToChangeStateInfo()
            ' The same five items, AVER_COUN through MRAT, form the narrow mask of StepDetect and
            ' MeasuremntRate too, so all three averaging-related setters run their refresh under
            ' one selection.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or _
                frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                frmSensor.ExecStateCmds.AVER_STAT Or _
                frmSensor.ExecStateCmds.AVER_SDET Or _
                frmSensor.ExecStateCmds.MRAT)
            ' At FAST rate the averaging state is not stored or sent. The refresh and restart
            ' still run, and then the setter returns early.
            If Me._MRAT = MEASUREMENT_RATE.FAST Then
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                ' This exit also skips the full-mask restore at the end of the setter. The
                ' five-item averaging mask therefore stays in force after a FAST-rate write
                ' returns. The Averages FAST path, by contrast, restores the full mask before it
                ' leaves.
                Exit Property
            End If

            ' On this path the flag is stored before the command is sent. A write of False at
            ' NORMAL rate therefore sets _averageState to False even if the send fails.
            _averageState = Value

            ' IIf returns Object, so ToString on the boxed 1 or 0 gives "AVER:STAT 1" or
            ' "AVER:STAT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:STAT " & IIf(_averageState, 1, 0).ToString)
            ' The refresh and the restart run under the five-item averaging mask. The full mask
            ' comes back only after both have finished.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same guard, five-item mask and call order as AverageState, and sends AVER:SDET. The
    ''' flag is stored locally before the command goes out.
    ''' </summary>
    <DefaultValue(True), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Step Detect Enabled"), _
        Description("Indicates whether step detector is enabled during averageing" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = AVER:SDET [0|1]"), _
        ModesAttr(41)> _
    Overrides Property StepDetect() As Boolean
        Get
            Return _baseSensorState._stepDetect
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' PrepareToChangeStateInfo again comes before the mask is narrowed, matching
            ' AverageState and MeasuremntRate.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or _
                frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                frmSensor.ExecStateCmds.AVER_STAT Or _
                frmSensor.ExecStateCmds.AVER_SDET Or _
                frmSensor.ExecStateCmds.MRAT)
            ' Unlike AverageState, this setter sends its command at every measurement rate, FAST
            ' included.
            _stepDetect = Value
            ' True sends "AVER:SDET 1" and False sends "AVER:SDET 0". The text comes from ToString
            ' on the boxed Integer that IIf returns.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "AVER:SDET " & IIf(_stepDetect, 1, 0).ToString)
            ' The refresh and the restart run with the averaging group selected, then the full
            ' mask is restored.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Only a real change of rate is sent. The nine pairs of current rate and Value are spelled out
    ''' below, and the three pairs where both are equal do nothing but fall through to the common
    ''' tail.
    ''' </summary>
    <DefaultValue(0), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Measurement Rate"), _
        Description("Measurement rate MRAT where: normal = 20/s: double = 40/s: fast = 110/s" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = MRAT [NORMAL|DOUBLE|FAST]"), _
        ModesAttr(41)> _
    Overrides Property MeasuremntRate() As MEASUREMENT_RATE
        Get
            Return _baseSensorState._MRAT
        End Get
        Set(ByVal Value As MEASUREMENT_RATE)
            If _refreshingPropertyPage = True Then Exit Property
            ' As in the other averaging-group setters, PrepareToChangeStateInfo runs before the
            ' mask is narrowed.
            PrepareToChangeStateInfo()
            ' The mask is narrowed to the whole averaging group, not to MRAT alone, so the refresh
            ' that follows runs with the count, auto count, state and step-detect items selected
            ' too.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.AVER_COUN Or _
                frmSensor.ExecStateCmds.AVER_COUN_AUTO Or _
                frmSensor.ExecStateCmds.AVER_STAT Or _
                frmSensor.ExecStateCmds.AVER_SDET Or _
                frmSensor.ExecStateCmds.MRAT)
            ' A command is sent only when Value differs from the current rate. Choosing the rate
            ' already set sends nothing but still runs the refresh, restart and mask restore. The
            ' comparison uses this instance's _MRAT, while the getter shows the base object's
            ' _MRAT. If _MRAT holds none of the three rates, nothing is sent.
            Select Case _MRAT
                Case MEASUREMENT_RATE.NORMAL
                    Select Case Value
                        ' Same rate as before: nothing is stored or sent, and control goes on to
                        ' the refresh, restart and full-mask restore after the outer Select.
                        Case MEASUREMENT_RATE.NORMAL
                        Case MEASUREMENT_RATE.DOUBLE
                            ' Example: with NORMAL current and Value DOUBLE, DOUBLE is stored
                            ' first and then "MRAT DOUBLE" is sent, because the command is built
                            ' from the field just written.
                            _MRAT = Value
                            ' The enum name is sent with underscores trimmed from both ends, so
                            ' MEASUREMENT_RATE.FAST goes out as "MRAT FAST". Renaming an enum
                            ' member changes the command text.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        ' NORMAL to FAST stores FAST and then sends "MRAT FAST". Once this
                        ' returns, writes to Averages and AverageState on this instance take their
                        ' FAST early-exit paths, because both test Me._MRAT.
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                    End Select
                ' From DOUBLE, a change to NORMAL or to FAST is stored and sent, and DOUBLE itself
                ' is the no-op.
                Case MEASUREMENT_RATE.DOUBLE
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.DOUBLE
                        Case MEASUREMENT_RATE.FAST
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                    End Select
                ' From FAST, a change to NORMAL or to DOUBLE is stored and sent. After either one,
                ' Averages and AverageState writes here are stored and sent again.
                Case MEASUREMENT_RATE.FAST
                    Select Case Value
                        Case MEASUREMENT_RATE.NORMAL
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.DOUBLE
                            _MRAT = Value
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MRAT " & _MRAT.ToString.Trim("_"c))
                        Case MEASUREMENT_RATE.FAST
                    End Select
            End Select
            ' The refresh and the restart run even when no rate command was sent, still under the
            ' five-item averaging mask.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' The full mask is restored on every path through this setter, including the three
            ' no-op pairs.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' There is no _refreshingPropertyPage guard, so a write made during a property-page refresh
    ''' still sends FREQ to the sensor. The Editor attribute attaches PropertiesEditor_Frequency as
    ''' the UI type editor.
    ''' </summary>
    <DefaultValue(50000000.0), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Frequency (Hz)"), _
        Description("The frequency of measurement" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = FREQ value"), _
        ModesAttr(41), _
        Editor(GetType(PropertiesEditor_Frequency), GetType(System.Drawing.Design.UITypeEditor))> _
    Overrides Property Frequency() As Double
        Get
            Return _baseSensorState._frequency
        End Get
        Set(ByVal Value As Double)
            ' The mask is narrowed to FREQ before PrepareToChangeStateInfo runs.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.FREQ)
            ' Here the mask is narrowed before PrepareToChangeStateInfo, the opposite of the order
            ' in Averages.
            PrepareToChangeStateInfo()
            ' Value is stored without a range check. Neither FrequencyMinimum nor FrequencyMaximum
            ' is consulted, so any Double reaches the field and the command.
            _frequency = Value
            ' CLng rounds to the nearest whole number, with halves going to even. So 50000000.6 Hz
            ' is sent as 50000001 and 2.5 as 2, while _frequency keeps the fractional value. A
            ' value beyond the Long range throws OverflowException after _frequency has already
            ' been set.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "FREQ " & CLng(Value).ToString())
            ' The refresh and the restart run with only FREQ selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' The frequency label is updated last, after the full mask is back, the same order as
            ' the Averages FAST path.
            _sensorParent.UpdateFrequencyLabel()
        End Set
    End Property

    ''' <summary>
    ''' The setter does no range check. Value is stored and sent exactly as given.
    ''' </summary>
    <Bindable(False), _
        Description("The duty cycle used to calculate correction (1%..99%)." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = CORR:DCYC value"), _
        DesignOnly(False), _
        ModesAttr(41), _
        [ReadOnly](True), _
        DisplayName("Duty Cycle %"), _
        Browsable(True), _
        Category("Sense")> _
    Overrides Property DutyCycle() As Double
        Get
            Return _baseSensorState._dutyCycle
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            ' Both duty-cycle setters narrow the mask to the value and its on/off state together.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT)
            ' The mask is narrowed before PrepareToChangeStateInfo here, and DutyCycleState uses
            ' the same order.
            PrepareToChangeStateInfo()
            _dutyCycle = Value
            ' Double.ToString uses the current culture. So 50.5 goes out as "CORR:DCYC 50.5" where
            ' the decimal separator is a point, and as "CORR:DCYC 50,5" where it is a comma. The
            ' trigger values are formatted through Globals.DoubleToSensorString instead.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC " & _dutyCycle.ToString())
            ' The refresh and the restart run while the duty-cycle value and its on/off state are
            ' the only items selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Sends only the on/off flag for duty-cycle correction. The duty-cycle value itself is not
    ''' resent when this changes.
    ''' </summary>
    <Description("Inidicates whether duty cycle correction is applied" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = CORR:DCYC:STAT [0|1]"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("Duty Cycle On/Off"), _
        Browsable(True), _
        Category("Sense")> _
    Overrides Property DutyCycleState() As Boolean
        Get
            Return _baseSensorState._dutyCycleState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT)
            PrepareToChangeStateInfo()
            ' The flag is stored before the command is built from it, so the text always matches
            ' the stored value.
            _dutyCycleState = Value
            ' The state is sent as "CORR:DCYC:STAT 1" or "CORR:DCYC:STAT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:DCYC:STAT " & IIf(_dutyCycleState, "1", "0"))
            ' As in DutyCycle, the refresh and the restart run under the two-item duty-cycle mask
            ' before the full mask returns.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' No range check is made here. Value is stored and sent as given.
    ''' </summary>
    <ModesAttr(41), _
        Category("Sense"), _
        Description("The correction (in dB) applied to the measured signal. If MLP is selected 5.719dB will be applied. The allowable range is -100dB to +100dB." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = CORR:GAIN2 value"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](True), _
        DisplayName("Correction (dB)"), _
        Browsable(True)> _
    Overrides Property Gain2Correction() As Double
        Get
            Return _baseSensorState._gain2Corr
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            ' Both correction setters narrow the mask to the gain value and its on/off state
            ' together.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT)
            PrepareToChangeStateInfo()
            _gain2Corr = Value
            ' This uses the same culture-dependent ToString as DutyCycle. For example, 5.719
            ' becomes "CORR:GAIN2 5.719" or "CORR:GAIN2 5,719", depending on the current decimal
            ' separator.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2 " & _gain2Corr.ToString())
            ' The refresh and the restart run with only CORR_GAIN2 and CORR_GAIN2_STAT selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Sends only the correction on/off flag. The dB value from Gain2Correction is not resent.
    ''' </summary>
    <ModesAttr(41), _
        Bindable(False), _
        Description("Inidicates whether correction (dB) is applied" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = CORR:GAIN2:STAT [0|1]"), _
        DesignOnly(False), _
        DisplayName("Correction (dB) On/Off"), _
        Category("Sense"), _
        [ReadOnly](True), _
        Browsable(True)> _
    Overrides Property Gain2CorrectionState() As Boolean
        Get
            Return _baseSensorState._gain2CorrState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT)
            PrepareToChangeStateInfo()
            ' The flag is stored first and the command text is built from the stored field.
            _gain2CorrState = Value
            ' The state is sent as "CORR:GAIN2:STAT 1" or "CORR:GAIN2:STAT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "CORR:GAIN2:STAT " & IIf(_gain2CorrState, "1", "0"))
            ' The refresh and the restart run under the two-item correction mask, then the full
            ' mask is restored.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' A read-only view of the base object's calibrated maximum frequency. This class has no setter
    ''' that changes it, and Frequency does not check against it.
    ''' </summary>
    <[ReadOnly](True), _
        DefaultValue(18000000000.0), _
        Bindable(False), _
        Browsable(True), _
        DesignOnly(False), _
        Category("Service"), _
        DisplayName("Maximum Frequency (Hz)"), _
        Description("Maximum calibrated frequency" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:FREQ:MAX?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property FrequencyMaximum() As Double
        Get
            Return _baseSensorState._frequencyMaximum
        End Get
    End Property

    ''' <summary>
    ''' A read-only view of the base object's calibrated minimum frequency. Like the maximum, it is
    ''' not consulted by the Frequency setter.
    ''' </summary>
    <DefaultValue(True), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Minimum Frequency (Hz)"), _
        Description("Minimum calibrated frequency" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:FREQ:MIN?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property FrequencyMinimum() As Double
        Get
            Return _baseSensorState._frequencyMinimum
        End Get
    End Property

    ''' <summary>
    ''' A read-only view of the base object's maximum power, reported as a Double with no
    ''' conversion.
    ''' </summary>
    <DefaultValue(20.0), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Maximum Power (dBm)"), _
        Description("Maximum calibrated power" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:POW:AVER:MAX?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property PowerMaximum() As Double
        Get
            Return _baseSensorState._powerMaximum
        End Get
    End Property

    ''' <summary>
    ''' A read-only view of the base object's minimum power. CopyServiceInfo reports this instance's
    ''' own _powerMinimum instead.
    ''' </summary>
    <DefaultValue(-60.0), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Minimum Power (dBm)"), _
        Description("Minimum calibrated power" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:POW:AVER:MIN?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property PowerMinimum() As Double
        Get
            Return _baseSensorState._powerMinimum
        End Get
    End Property

    ''' <summary>
    ''' The serial number is read from the base object. CopyServiceInfo copies this instance's
    ''' _serialNumber, which can hold different text.
    ''' </summary>
    <DefaultValue(""), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Serial Number"), _
        Description("Sensor serial number" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:SNUM?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property SerialNumber() As String
        Get
            Return _baseSensorState._serialNumber
        End Get
    End Property

    ''' <summary>
    ''' The version shown here is the base object's _fwVer. SensorFWUpdate and TriggerSource both
    ''' work on this instance's _fwVer.
    ''' </summary>
    <DefaultValue(""), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Firmware Version"), _
        Description("Version information" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:VERS:SYST?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property FirmwareVersion() As String
        Get
            Return _baseSensorState._fwVer
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other Service items, this one has a setter, and that setter sends no command of
    ''' its own.
    ''' </summary>
    <DefaultValue(""), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Processor && FPGA Version Info"), _
        Description("Processor and FPGA version information" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:VERS:PROC?"), _
        ModesAttr(42)> _
    Overrides Property OtherVerionInfo() As String
        Get
            Return _baseSensorState._HW_FPGAVer
        End Get
        Set(ByVal Value As String)
            If _refreshingPropertyPage = True Then Exit Property
            ' PrepareToChangeStateInfo comes before the mask change here, as in AverageState.
            PrepareToChangeStateInfo()
            ' Any write, whatever its text, discards the local version string and narrows the mask
            ' to SERV_VERS_PROC. Value itself is never stored. Until the field is filled again,
            ' CopyServiceInfo copies nothing.
            _HW_FPGAVer = Nothing
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_VERS_PROC)
            ' The refresh runs with only SERV_VERS_PROC selected.
            RefreshStateAfterPropertyChange()
            ' The setter ends after the restart without restoring the full mask, so SERV_VERS_PROC
            ' alone stays selected until another setter restores it. Until _HW_FPGAVer is filled
            ' again, choosing INTERNAL in TriggerSource would split a Nothing string.
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' The model number is read from the base object, while CopyServiceInfo reports this instance's
    ''' _modelNumber.
    ''' </summary>
    <DefaultValue(""), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Model Number"), _
        Description("Sensor model number" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:TYPE?"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property ModelNumber() As String
        Get
            Return _baseSensorState._modelNumber
        End Get
    End Property

    ''' <summary>
    ''' The getter returns a constant prompt. Writing an answer to this property runs the setter,
    ''' which builds a text report and places it on the clipboard.
    ''' </summary>
    <Browsable(True), _
        Bindable(False), _
        [ReadOnly](True), _
        DesignOnly(False), _
        Category("Service"), _
        DisplayName("Copy Service Info"), _
        DefaultValue(""), _
        Description("Sensor model number" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SERV:SENS:TYPE?"), _
        ModesAttr(42)> _
    Overrides Property CopyServiceInfo() As String
        Get
            ' The prompt is constant, so reading the property never shows the answer last given.
            Return "Copy Service Info (Y/N)?"
        End Get
        Set(ByVal Value As String)
            ' Any answer whose upper-cased text contains a Y triggers the copy, so "y", "yes" and
            ' "any" all qualify. Value must not be Nothing, because this test sits outside the
            ' Try.
            If Value.ToUpper.Trim.Contains("Y") Then
                ' Every exception ends the copy with a message to the user, including a Nothing
                ' field, a failing SensorFWUpdate or a clipboard that cannot be opened.
                Try
                    ' The whole report is assembled in the StringBuilder before the clipboard is
                    ' touched.
                    Dim sb As StringBuilder = New StringBuilder
                    ' The fields copied are this instance's own values, not the base object's
                    ' values that the Service getters display.
                    sb.AppendLine("Model Number = " & _modelNumber.ToString())
                    sb.AppendLine("Serial Number = " & _serialNumber.ToString())
                    sb.AppendLine("Firmware Version = " & _fwVer.ToString())
                    sb.AppendLine("Processor & FPGA Version Info = " & _HW_FPGAVer.ToString())
                    ' Double fields use the default ToString. So 18000000000.0 prints as
                    ' "18000000000" and -60.0 prints as "-60", each on its own line from
                    ' AppendLine.
                    sb.AppendLine("Maximimum Frequency = " & _frequencyMaximum.ToString())
                    sb.AppendLine("Minimum Frequency = " & _frequencyMinimum.ToString())
                    sb.AppendLine("Maximum Power = " & _powerMaximum.ToString())
                    sb.AppendLine("Minimum Power = " & _powerMinimum.ToString())
                    ' SensorFWUpdate is evaluated here from this instance's _fwVer. If its parsing
                    ' throws on an unexpected version string, the Catch ends the copy as well.
                    sb.AppendLine("Sensor FW Update = " & SensorFWUpdate)
                    ' Clear runs only after the whole text is built. A failure while building
                    ' leaves the clipboard untouched; a failure in SetText leaves it empty.
                    Clipboard.Clear()
                    ' Clipboard.SetText rejects an empty string and needs an STA thread. The text
                    ' here holds at least the nine labels, so failures at this point come from the
                    ' thread or from the clipboard itself, for example when another process holds
                    ' it open.
                    Clipboard.SetText(sb.ToString())
                Catch ex As Exception
                    ' The exception is reported and swallowed. The setter returns normally, and
                    ' nothing is rethrown to the caller.
                    MessageBox.Show("Service info could not be copied: " & ex.Message, "Copy Service Info", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End Set
    End Property

    <DefaultValue("Set"), _
        Browsable(True), _
        [ReadOnly](True), _
        DesignOnly(False), _
        Category("System"), _
        DisplayName("Sensor Clock"), _
        Bindable(False), _
        Description("Sets the sensor's internal calender to be the same as the PC's clock" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = SYST:DATE YYYY,MM,DD"), _
        ModesAttr(41), _
        Editor(GetType(SensorClockPropertyEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Overrides ReadOnly Property Clock() As String
        Get
            ' The getter always returns "Set". Any clock change goes through
            ' SensorClockPropertyEditor named in the attributes.
            Return "Set"
        End Get
    End Property

    ''' <summary>
    ''' Stores and sends the continuous-trigger flag only. Unlike TriggerSlope, this setter does not
    ''' touch the trigger source.
    ''' </summary>
    <Browsable(True), _
        [ReadOnly](True), _
        DesignOnly(False), _
        Category("Trigger"), _
        DisplayName("Continuous Trigger Enabled"), _
        Bindable(False), _
        DefaultValue(True), _
        Description("Inidicates whether continuous triggering of measurments will occur. If set to true, constant, " & _
        "intermediate will be displayed. If false, results are returned upon completion of the entire measurement." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = INIT:CONT [0|1]"), _
        ModesAttr(41)> _
    Overrides Property INT_CONT_TRIG() As Boolean
        Get
            Return _baseSensorState._continuousTrigger
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' The narrow mask selects the trigger source and delay items, not INIT_CONT.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or _
                        frmSensor.ExecStateCmds.TRIG_DELAY Or _
                        frmSensor.ExecStateCmds.TRIG_DELAY_AUTO)
            ' The mask is narrowed before PrepareToChangeStateInfo, the same order as in
            ' TriggerSource and the other trigger setters.
            PrepareToChangeStateInfo()

            _continuousTrigger = Value
            ' The Debug.Print branches only trace the command text. They do not affect what is
            ' sent.
            If _continuousTrigger Then
                ' Debug.Print calls are removed when DEBUG is not defined, so in such builds only
                ' the command below has any effect.
                Debug.Print("INIT:CONT 1")
            Else
                Debug.Print("INIT:CONT 0")
            End If
            ' The boxed 1 or 0 from IIf gives "INIT:CONT 1" or "INIT:CONT 0".
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "INIT:CONT " & IIf(_continuousTrigger, 1, 0).ToString())
            ' The refresh and the restart run with TRIG_SOUR, TRIG_DELAY and TRIG_DELAY_AUTO
            ' selected, then the full mask is restored.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Stores the chosen source locally, maps it to TRIG:SOUR text in the shared cmd field, sends
    ''' it, and hands the stored source to the form. When the source is EXTERNAL, TriggerSlope runs
    ''' this setter twice around its own command, so anything added here also runs during a slope
    ''' change.
    ''' </summary>
    <Description("Determines the source of the measurement trigger" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:SEQ:SOUR [BUS|INT|EXT|HOLD|IMM]"), _
        ModesAttr(41), _
        Category("Trigger"), _
        DesignOnly(False), _
        DefaultValue(0), _
        Bindable(False), _
        [ReadOnly](True), _
        DisplayName("Trigger Source"), _
        Browsable(True)> _
    Overrides Property TriggerSource() As TRIGGER_SOURCE
        Get
            Return _baseSensorState._triggerSource
        End Get
        Set(ByVal Value As TRIGGER_SOURCE)
            ' These four locals are assigned only on the INTERNAL path.
            Dim fpgaSupportsIntTrig As Boolean
            Dim fpgaVersionParts As String()
            Dim fwSupportsIntTrig As Boolean
            Dim fwVersionParts As String()
            ' The guard runs before any mask, prepare or command step, so a guarded write leaves
            ' everything unchanged.
            If _refreshingPropertyPage = True Then Exit Property
            ' Only TRIG_SOUR is in the narrow mask here, unlike the other trigger setters, which
            ' select the whole trigger group.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR)
            ' When TriggerSlope calls this setter, PrepareToChangeStateInfo has already run once
            ' for the slope change. The prepare and restart calls therefore nest: the source
            ' change finishes its own refresh and restart before the slope command is sent.
            PrepareToChangeStateInfo()
            ' Choosing INTERNAL splits _fwVer and _HW_FPGAVer first, so both must be non-Nothing
            ' at that point.
            If Value = TRIGGER_SOURCE.INTERNAL Then
                fwVersionParts = _fwVer.Split("."c)
                fpgaVersionParts = _HW_FPGAVer.Split(","c)
                fwSupportsIntTrig = True
                fpgaSupportsIntTrig = True
                If fwSupportsIntTrig And fpgaSupportsIntTrig Then
                    ' Both flags are set to True just above, so an INTERNAL request is stored as
                    ' given.
                    _triggerSource = Value
                Else
                    MessageBox.Show("Internal trigger not supported by this version of firmware/FPGA. Trigger source forced to immediate. Consult the factory for upgrade information.", "Set Trigger Source", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    _triggerSource = TRIGGER_SOURCE.IMMEDIATE
                End If
            Else
                _triggerSource = Value
            End If
            ' Only INTERNAL, EXTERNAL and IMMEDIATE are mapped to command text here.
            Select Case _triggerSource
                Case TRIGGER_SOURCE.INTERNAL
                    ' Example: a stored INTERNAL gives "TRIG:SOUR INT", and IMMEDIATE gives
                    ' "TRIG:SOUR IMM".
                    cmd = "TRIG:SOUR INT"
                Case TRIGGER_SOURCE.EXTERNAL
                    cmd = "TRIG:SOUR EXT"
                Case TRIGGER_SOURCE.IMMEDIATE
                    cmd = "TRIG:SOUR IMM"
            End Select
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The form is given _triggerSource as stored above, not Value.
            _sensorParent.UpdateTriggerSource(_triggerSource)
            ' The refresh and the restart run while only TRIG_SOUR is selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' The full mask is restored here even when this setter runs inside TriggerSlope. By
            ' the time the slope command goes out, the trigger-group mask that TriggerSlope set
            ' has already been replaced.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' When the source is EXTERNAL, the slope is sent while the source is set to IMMEDIATE. Trace
    ''' for an EXTERNAL source and Value NEGATIVE: the TriggerSource setter sends "TRIG:SOUR IMM",
    ''' this setter sends "TRIG:SLOP NEG", and TriggerSource then sends "TRIG:SOUR EXT". For any
    ''' other source, only the slope command is sent.
    ''' </summary>
    <ModesAttr(41), _
        DisplayName("Trigger Slope"), _
        Browsable(True), _
        Description("If external or internal triggering is enabled, it determines whether the trigger will occur on the positive or negave slope of the triger source" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:SLOP [POS|NEG]"), _
        [ReadOnly](True), _
        DesignOnly(False), _
        DefaultValue(1), _
        Bindable(False), _
        Category("Trigger")> _
    Overrides Property TriggerSlope() As TRIGGER_SLOPE
        Get
            Return _baseSensorState._triggerSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            ' A savedSource of -1 means the source was not EXTERNAL and nothing is restored
            ' afterwards. Any other value is the source to put back once the slope is sent.
            Dim savedSource As Integer
            ' The guard runs before savedSource is set or any command is sent, so a guarded write
            ' does nothing at all.
            If _refreshingPropertyPage = True Then Exit Property
            savedSource = -1
            ' The narrow mask covers the whole trigger group, the same seven items used by
            ' TriggerLevel, TriggerHysteresis, TriggerDelay and TriggerImpedance.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            ' PrepareToChangeStateInfo runs after the mask is narrowed, before the source test
            ' below.
            PrepareToChangeStateInfo()
            ' TriggerSource here is the property, so the test reads the base object's source. The
            ' switch below runs the full TriggerSource setter: it sends TRIG:SOUR IMM, does its
            ' own prepare, refresh and restart, and restores the full mask before the slope
            ' command goes out.
            If TriggerSource = TRIGGER_SOURCE.EXTERNAL Then
                ' The EXTERNAL value is kept as an Integer and is cast back to TRIGGER_SOURCE when
                ' it is restored.
                savedSource = TriggerSource
                ' This assigns the property, not the field, so the full TriggerSource setter runs
                ' here. That includes its _refreshingPropertyPage guard, both mask changes, the
                ' command, the form update, and its refresh and restart.
                TriggerSource = TRIGGER_SOURCE.IMMEDIATE
            End If
            ' cmd is built only after the source switch because the TriggerSource setter writes
            ' the same shared cmd field. Built earlier, the slope text would be replaced by the
            ' source command before it was sent.
            _triggerSlope = Value
            ' Only NEGATIVE and POSITIVE produce slope text here.
            Select Case _triggerSlope
                ' Example: NEGATIVE sends "TRIG:SLOP NEG" and POSITIVE sends "TRIG:SLOP POS".
                Case TRIGGER_SLOPE.NEGATIVE
                    cmd = "TRIG:SLOP NEG"
                Case TRIGGER_SLOPE.POSITIVE
                    cmd = "TRIG:SLOP POS"
            End Select
            ' If the source was switched above, this is sent with the full mask in force, because
            ' the nested TriggerSource setter restored it. Otherwise it is sent with the
            ' trigger-group mask from the start of this setter.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' EXTERNAL is restored through the setter after the slope is sent, so the sensor sees
            ' IMM, then the slope, then EXT.
            If savedSource <> -1 Then
                ' CType turns the saved Integer back into TRIGGER_SOURCE. The nested setter then
                ' sends "TRIG:SOUR EXT" and updates the form with EXTERNAL.
                TriggerSource = CType(savedSource, TRIGGER_SOURCE)
                ' The continuous-trigger menu item is clicked again only when it is checked, and
                ' only on the path where EXTERNAL was restored.
                If _sensorParent.mnuTSContinuous.Checked Then _sensorParent.mnuTSContinuous.PerformClick()
            End If
            ' One more refresh and restart run for the slope itself, after any nested source
            ' changes have finished their own.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            ' The full mask is restored at the end on every path, whether or not the source was
            ' switched.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The level is formatted through Globals.DoubleToSensorString and is not range checked here.
    ''' </summary>
    <Description("When trigger source is INT, a trigger is recognized when the signal level transits this value." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:LEV [MIN|MAX|DEF|Value]"), _
        Browsable(True), _
        DesignOnly(False), _
        Bindable(False), _
        Category("Trigger"), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("Trigger Level (dBm)")> _
    Overrides Property TriggerLevel() As Double
        Get
            Return _baseSensorState._triggerLevel
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            ' The narrow mask covers the whole trigger group: source, slope, level, hysteresis,
            ' delay, delay auto and impedance.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            ' The level is stored before the command is built, so the text always matches the
            ' stored field.
            _triggerLevel = Value
            ' The value is formatted through Globals.DoubleToSensorString, as are hysteresis,
            ' delay and the recorder lower limit.
            cmd = "TRIG:LEV " & Globals.DoubleToSensorString(_triggerLevel)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run under the seven-item trigger-group mask.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The setter takes a Single while the getter converts the base field with CSng, so this value
    ''' carries only Single precision in both directions.
    ''' </summary>
    <[ReadOnly](True), _
        Bindable(False), _
        Category("Trigger"), _
        Description("If the trigger source is INT, hysteresis determines the additional signal level change required before the next trigger can be recognized." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:HSYT value"), _
        DesignOnly(False), _
        ModesAttr(41), _
        DisplayName("Hysteresis (dB)"), _
        Browsable(True)> _
    Overrides Property TriggerHysteresis() As Single
        Get
            ' The base field is converted to Single with CSng for display.
            Return CSng(_baseSensorState._triggerHysteresis)
        End Get
        Set(ByVal Value As Single)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            ' Value is a Single, so only its roughly seven significant digits reach
            ' _triggerHysteresis and the formatter.
            _triggerHysteresis = Value
            cmd = "TRIG:HYST " & Globals.DoubleToSensorString(_triggerHysteresis)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' As with the level, the refresh and the restart run under the trigger-group mask.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this property from the property grid. The setter still works when
    ''' called from code.
    ''' </summary>
    <Category("Trigger"), _
        Browsable(False), _
        Description("Enables or disables automatic trigger delay." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:DELAY:AUTO [0|1]"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("Trig Delay Auto")> _
    Overrides Property TriggerDelayAuto() As Boolean
        Get
            ' The getter still reads the base object's flag even though the property is hidden
            ' from the grid.
            Return _baseSensorState._triggerDelayAuto
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            _triggerDelayAuto = Value
            ' True sends "TRIG:DELAY:AUTO 1" and False sends "TRIG:DELAY:AUTO 0". This uses the
            ' long header, while TriggerDelay sends the short TRIG:DEL.
            cmd = "TRIG:DELAY:AUTO " & IIf(_triggerDelayAuto, "1", "0")
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run with the trigger group selected, then the full mask
            ' is restored.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' No range check is made. Value is stored and formatted through Globals.DoubleToSensorString
    ''' as given.
    ''' </summary>
    <Category("Trigger"), _
        DesignOnly(False), _
        Bindable(False), _
        Description("Delay sets the time between a trigger and the beginning of a measurement.Delay is limited to -0.15s to +0.15s." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = TRIG:DELAY value"), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("Trig Delay (s)"), _
        Browsable(True)> _
    Overrides Property TriggerDelay() As Double
        Get
            Return _baseSensorState._triggerDelay
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            ' The delay is stored before the command is built from it.
            _triggerDelay = Value
            ' TRIG:DEL is the SCPI short form of the TRIG:DELAY header named in the description.
            cmd = "TRIG:DEL " & Globals.DoubleToSensorString(_triggerDelay)
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run under the trigger-group mask.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    <Bindable(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Category("Trigger"), _
        ModesAttr(41), _
        Description("Sets input trigger impedance to High or Low (50 ohms)." & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = INP:TRIG:IMP [HIGH|LOW]"), _
        DesignOnly(False), _
        DisplayName("Trigger Impedance")> _
    Overrides Property TriggerImpedance() As TRIGGER_IMPEDANCE
        Get
            ' The impedance is read from the base object. The setter sends the enum member's name
            ' directly.
            Return _baseSensorState._inputTriggerImpedance
        End Get
        Set(ByVal Value As TRIGGER_IMPEDANCE)
            If _refreshingPropertyPage = True Then Exit Property
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP)
            PrepareToChangeStateInfo()
            ' The impedance is stored first, and the command text below comes from the stored
            ' field.
            _inputTriggerImpedance = Value
            ' The enum member name is sent unchanged, so TRIGGER_IMPEDANCE names must match the
            ' words the sensor accepts, given as HIGH and LOW in the description. Renaming a
            ' member changes the command.
            cmd = "INP:TRIG:IMP " & _inputTriggerImpedance.ToString()
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run under the trigger-group mask, then the full mask is
            ' restored.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The property is Private. A property grid lists public properties, so this one does not
    ''' appear there despite Browsable(True). The setter stores _range and reruns the refresh
    ''' without sending a command of its own.
    ''' </summary>
    <DefaultValue(1), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Sense"), _
        DisplayName("Range"), _
        Description("A range selected (0 = LOW RANGE, 1 = HIGH RANGE) when RangeAuto is false"), _
        ModesAttr(41)> _
    Private Property Range() As SENSOR_RANGE
        Get
            Return _baseSensorState._range
        End Get
        Set(ByVal Value As SENSOR_RANGE)
            If _refreshingPropertyPage = True Then Exit Property
            ' The mask is narrowed to SENS_POW_AC_RANG alone before PrepareToChangeStateInfo.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SENS_POW_AC_RANG)
            PrepareToChangeStateInfo()
            ' No command is built or sent here. Only the local field changes before the refresh
            ' and the restart.
            _range = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Also Private and hidden from a property grid. Like Range, its setter stores a local field
    ''' and sends nothing.
    ''' </summary>
    <DefaultValue(True), _
    DesignOnly(False), _
    [ReadOnly](True), _
    Browsable(True), _
    Bindable(False), _
    Category("Sense"), _
    DisplayName("Range Auto Enabled"), _
    Description("Determines whether the measurement range will be selected automatically"), _
    ModesAttr(41)> _
    Private Property RangeAuto() As Boolean
        Get
            Return _baseSensorState._rangeAuto
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' Here PrepareToChangeStateInfo comes before the mask is narrowed, the opposite of the
            ' order in Range.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO)
            _rangeAuto = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The result is worked out on every read from this instance's _fwVer. It can therefore
    ''' disagree with FirmwareVersion, which shows the base object's _fwVer.
    ''' </summary>
    <DefaultValue("Ok"), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Service"), _
        DisplayName("Sensor FW Update"), _
        Description("Indicates the state of the firmware"), _
        ModesAttr(42)> _
    Overrides ReadOnly Property SensorFWUpdate() As String
        Get
            ' A Nothing _fwVer reports "Ok". The version tested is this instance's _fwVer, not the
            ' base object's.
            If IsNothing(_fwVer) = False Then
                ' For "2.1.040" the split gives "2", "1" and "040", so the upper bound is 2 and
                ' the third field is tested below.
                Dim thisRevisionLevelArr As String() = _fwVer.Split("."c)
                ' A version string with fewer than three dot-separated fields always reports
                ' "Upgrade Available".
                If thisRevisionLevelArr.GetUpperBound(0) < 2 Then Return "Upgrade Available"
                ' The first three characters of the third field are read as a number. "1.2.033b"
                ' gives 33 and reports "Upgrade Available", while "1.2.034" gives 34 and reports
                ' "Ok". A third field shorter than three characters throws
                ' ArgumentOutOfRangeException, and non-numeric text throws InvalidCastException.
                If CInt(thisRevisionLevelArr(2).Substring(0, 3)) < 34 Then
                    Return "Upgrade Available"
                End If
                ' Example: "2.1.040" gives 40, which is not below 34, so "Ok" is returned.
                Return "Ok"
            Else
                Return "Ok"
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Stores the unit locally and sends UNIT:POW. The getter reads the base object's _units.
    ''' </summary>
    <DefaultValue(0), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Unit"), _
        DisplayName("Units (W or dBm)"), _
        Description("Power measurement unuts (dBm or W)" & ControlChars.NewLine & ControlChars.NewLine & _
        "SCIP = UNIT:POW [DBM|W]"), _
        ModesAttr(41)> _
    Overrides Property Units() As MEAS_UNITS
        Get
            Return _baseSensorState._units
        End Get
        Set(ByVal Value As MEAS_UNITS)
            If _refreshingPropertyPage = True Then Exit Property
            ' The mask is narrowed to UNIT_POW before PrepareToChangeStateInfo.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.UNIT_POW)
            PrepareToChangeStateInfo()
            _units = Value
            ' Every value other than MEAS_UNITS.dBm is sent as W.
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "UNIT:POW " & IIf(_units = MEAS_UNITS.dBm, "DBM", "W"))
            ' The refresh and the restart run with only UNIT_POW selected.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' Display resolution is held only in this object, and the getter shows the base object's
    ''' _resolution.
    ''' </summary>
    <DefaultValue(2), _
        DesignOnly(False), _
        [ReadOnly](True), _
        Browsable(True), _
        Bindable(False), _
        Category("Application"), _
        DisplayName("Disp Res"), _
        Description("Number of displayed digits after the decimal point"), _
        ModesAttr(41)> _
    Overrides Property DispRes() As DISPLSAY_RESOLUTION
        Get
            Return _baseSensorState._resolution
        End Get
        Set(ByVal Value As DISPLSAY_RESOLUTION)
            If _refreshingPropertyPage = True Then Exit Property
            ' Mask 0 selects no ExecStateCmds item and no command is sent, so this setting lives
            ' only in this object.
            _sensorParent.SetCmdMask(0)
            ' PrepareToChangeStateInfo runs after the mask is set to 0, so it, the refresh and the
            ' restart all run with no item selected.
            PrepareToChangeStateInfo()
            _resolution = Value
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The lower limit, the upper limit and the recorder-out state all depend on Opt_001, and all
    ''' three share the same three-item mask.
    ''' </summary>
    <Category("Output"), _
        Bindable(False), _
        Browsable(True), _
        DesignOnly(False), _
        DefaultValue(-33.0), _
        Description("Sets the lower limit of recorder out in dBm" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = OUTP:REC:LIM:LOW value"), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("Recorder Out Lower Limit")> _
    Overrides Property RecorderOutLowerLimit() As Double
        Get
            Return _baseSensorState._recorderOutLowerLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            ' PrepareToChangeStateInfo comes before the mask is narrowed, the same order in all
            ' three recorder-out setters.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' Without Opt_001 the new limit is neither stored nor sent, and no refresh runs. The
            ' restart and full mask still follow.
            If Opt_001 Then
                _recorderOutLowerLimit = Value
                ' The lower limit goes through Globals.DoubleToSensorString, while the upper limit
                ' uses plain ToString.
                cmd = "OUTP:REC:LIM:LOW " & Globals.DoubleToSensorString(_recorderOutLowerLimit)
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            ' The restart and the full-mask restore run whether or not Opt_001 allowed the change.
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' This follows the same Opt_001 rule and three-item mask as the lower limit.
    ''' </summary>
    <DisplayName("Recorder Out Upper Limit"), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DefaultValue(20.0), _
        Category("Output"), _
        DesignOnly(False), _
        Description("Sets the upper limit of recorder out in dBm" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = OUTP:REC:LIM:UPP value"), _
        Bindable(False), _
        Browsable(True)> _
    Overrides Property RecorderOutUpperLimit() As Double
        Get
            Return _baseSensorState._recorderOutUpperLimit
        End Get
        Set(ByVal Value As Double)
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' The same Opt_001 rule applies here: without the option, only the restart and full
            ' mask run.
            If Opt_001 Then
                _recorderOutUpperLimit = Value
                ' Plain ToString follows the current culture. For example, 20 sends
                ' "OUTP:REC:LIM:UPP 20", and 12.5 sends "12,5" where the decimal separator is a
                ' comma.
                cmd = "OUTP:REC:LIM:UPP " & _recorderOutUpperLimit.ToString()
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                RefreshStateAfterPropertyChange()
            End If
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' With Opt_001 set there are two paths. While RecorderOutCallBack is True, the menu items take
    ''' the change. Otherwise the command is sent and the state is read back. Trace for Value False
    ''' on the second path: "OUTP:REC:STAT 0" is sent, pending messages run, normal mode is clicked
    ''' unless the toggle button started this, then "OUTP:REC:STAT?" is sent and its reply sets
    ''' _recorderOutState.
    ''' </summary>
    <Browsable(True), _
        Bindable(False), _
        Description("Disables (0) or enables (1) recorder out" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = OUTP:REC:STAT [0|1]"), _
        DesignOnly(False), _
        DefaultValue(False), _
        DisplayName("Recorder Out State"), _
        ModesAttr(25), _
        [ReadOnly](True), _
        Category("Output")> _
    Overrides Property RecorderOutState() As Boolean
        Get
            Return _baseSensorState._recorderOutState
        End Get
        Set(ByVal Value As Boolean)
            ' rtnString ends up holding the query reply with NUL characters trimmed from both
            ' ends.
            Dim rtnString As String
            Dim rtnSize As Integer
            Dim rtn As ReturnStruct
            If _refreshingPropertyPage = True Then Exit Property
            ' PrepareToChangeStateInfo runs before the mask is narrowed, as in the two limit
            ' setters.
            PrepareToChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT)
            ' The setter acts only when Opt_001 is set. Without it nothing is stored or sent, and
            ' only the restart and the full mask follow.
            If Opt_001 Then
                ' While RecorderOutCallBack is True, Value is not stored and no OUTP:REC:STAT
                ' command is sent from here. The change is handed to the recorder-out mode menu
                ' item and then the start item, in that order.
                If RecorderOutCallBack Then
                    ' The recorder-out mode item is clicked before the start item.
                    _sensorParent.mnuModeRecorderOut.PerformClick()
                    ' PerformClick raises each item's Click handler as if the user had clicked it.
                    ' The mode item is handled first and the start item second.
                    _sensorParent.mnuStartRO.PerformClick()
                Else
                    ' The value stored here is overwritten below by what the sensor reports, so on
                    ' this path the field always ends up following the sensor's answer.
                    _recorderOutState = Value
                    If _recorderOutState Then
                        ' Example: Value True sends "OUTP:REC:STAT 1" and goes straight to the
                        ' query, with no DoEvents and no mode switch.
                        cmd = "OUTP:REC:STAT 1"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    Else
                        cmd = "OUTP:REC:STAT 0"
                        _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                        ' Application.DoEvents runs pending window messages before
                        ' cmdROTogglePhysicallyClicked is read. Handlers already queued can
                        ' therefore set that flag first, and they may also reenter this object
                        ' while the setter is still running.
                        Application.DoEvents()
                        ' The switch back to normal mode happens only when recorder out is being
                        ' turned off and the toggle button was not the source of the change.
                        If Not _sensorParent.cmdROTogglePhysicallyClicked Then _sensorParent.mnuModeNormal.PerformClick()
                    End If
                    ' The state is read back from the sensor rather than taken from the command
                    ' just sent.
                    cmd = "OUTP:REC:STAT?"
                    ' This 65535-space buffer is replaced by rtn.rtnString two lines later, so its
                    ' contents are never read.
                    rtnString = New String(" "c, 65535)
                    rtnSize = 65535
                    ' The query goes through the same SendCommand, and its ReturnStruct carries
                    ' the reply text in rtnString.
                    rtn = _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
                    rtnString = rtn.rtnString
                    ' NUL characters are trimmed from both ends of the reply before it is tested.
                    rtnString = rtnString.Trim(ControlChars.NullChar)
                    ' Any "1" anywhere in the reply counts as on. A reply of "1" gives True, "0"
                    ' gives False, "10" would also give True, and an empty reply gives False.
                    If rtnString.ToUpper.Contains("1") Then
                        _recorderOutState = True
                    Else
                        _recorderOutState = False
                    End If
                End If
            End If
            ' Unlike most setters, this one calls no RefreshStateAfterPropertyChange after the
            ' read-back. It ends with a repaint of the main property grid instead.
            RestartAfterChangeStateInfo()
            ' The full mask is restored before the grid is repainted.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' Repaints frmMain.pg so the grid shows the state just read back.
            frmMain.pg.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Trigger output on or off. Like TriggerOutSlope and UOPRecorderOutEnabled, it runs only the
    ''' prepare, send, refresh and restart steps.
    ''' </summary>
    <DefaultValue(False), _
        Category("Output"), _
        DisplayName("Trigger Out Enabled"), _
        Description("Disables (0) or enables (1) trigger out" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = OUTP:TRIG:STAT [0:1]"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](True), _
        ModesAttr(41), _
        Browsable(True)> _
    Overrides Property TriggerOutState() As Boolean
        Get
            Return _baseSensorState._triggerOutState
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            ' The trigger-out and UOP setters never call SetCmdMask, so their refresh and restart
            ' run under whichever mask was last set.
            PrepareToChangeStateInfo()
            ' The flag is stored before the command text is chosen from it.
            _triggerOutState = Value
            ' CStr unwraps the Object that IIf returns, giving "OUTP:TRIG:STAT 1" or
            ' "OUTP:TRIG:STAT 0".
            cmd = CStr(IIf(_triggerOutState, "OUTP:TRIG:STAT 1", "OUTP:TRIG:STAT 0"))
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run under whatever mask the previous setter left, which
            ' is usually the full mask restored at its end.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' Output trigger slope. It follows the same four-step pattern as TriggerOutState, with no mask
    ''' changes.
    ''' </summary>
    <[ReadOnly](True), _
        DisplayName("Trigger Out Slope"), _
        Browsable(True), _
        ModesAttr(41), _
        Category("Output"), _
        DesignOnly(False), _
        DefaultValue(False), _
        Bindable(False), _
        Description("Sets the trigger output to positive or negative" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = OUTP:TRIG:SLOP [POS:NEG]")> _
    Overrides Property TriggerOutSlope() As TRIGGER_SLOPE
        Get
            Return _baseSensorState._triggerOutSlope
        End Get
        Set(ByVal Value As TRIGGER_SLOPE)
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            ' The slope is stored first, and the command text below is chosen from the stored
            ' field.
            _triggerOutSlope = Value
            ' Any value other than POSITIVE sends NEG.
            cmd = CStr(IIf(_triggerOutSlope = TRIGGER_SLOPE.POSITIVE, "OUTP:TRIG:SLOP POS", "OUTP:TRIG:SLOP NEG"))
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' As in TriggerOutState, the refresh and the restart run under the mask left in place
            ' by an earlier setter.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' UOP recorder-out enable. UOP_BAS_ROEN is part of the full mask, but this setter never
    ''' narrows the mask to it.
    ''' </summary>
    <Bindable(False), _
        Browsable(True), _
        DesignOnly(False), _
        [ReadOnly](True), _
        ModesAttr(41), _
        DisplayName("UOP Recorder Out State"), _
        Description("Disables (0) or enables (1) recorder output when UOP is started"), _
        Category("Basic Unattended Operation"), _
        DefaultValue(False)> _
    Overrides Property UOPRecorderOutEnabled() As Boolean
        Get
            Return _baseSensorState._UOCROEn
        End Get
        Set(ByVal Value As Boolean)
            If _refreshingPropertyPage = True Then Exit Property
            PrepareToChangeStateInfo()
            _UOCROEn = Value
            ' True sends "UOP:BAS:ROEN 1" and False sends "UOP:BAS:ROEN 0".
            cmd = CStr(IIf(_UOCROEn, "UOP:BAS:ROEN 1", "UOP:BAS:ROEN 0"))
            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, cmd)
            ' The refresh and the restart run under the mask already in force when this setter
            ' starts.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
        End Set
    End Property

    ''' <summary>
    ''' The Editor attribute attaches PropertiesEditor_SaveRecall as the UI type editor. The setter
    ''' parses "RCL,n,name" or "SAV,n,name", names register n, and then recalls or saves it.
    ''' </summary>
    <DefaultValue(False), _
        Browsable(True), _
        Bindable(False), _
        [ReadOnly](True), _
        DesignOnly(False), _
        Category("Memory"), _
        DisplayName("Save/Recall State"), _
        Description("Saves current state to a register, recalls a register to current state and/or renames a register in the sensor" & ControlChars.NewLine & ControlChars.NewLine & _
        "SICL = *SAV [0..9]" & ControlChars.NewLine & _
        "SICL = *RCL [0..9]"), _
        ModesAttr(41), _
        Editor(GetType(PropertiesEditor_SaveRecall), GetType(System.Drawing.Design.UITypeEditor))> _
    Overrides Property SaveRecall() As String
        Get
            ' The getter only returns prompt text. The setter expects "RCL,<register>,<name>" or
            ' "SAV,<register>,<name>"; for example, "SAV,3,Bench" sends MEM:STAT:DEF "Bench",3 and
            ' then *SAV 3.
            Return "Click button"
        End Get
        Set(ByVal value As String)
            ' A Nothing value leaves at once, before any prepare, mask or command step.
            If IsNothing(value) Then Exit Property
            ' In VB a String compared with = Nothing is also True for "", so this line catches the
            ' empty string as well as Nothing.
            If value = Nothing Then Exit Property
            ' Blank or whitespace-only input returns before PrepareToChangeStateInfo, so nothing
            ' is prepared, sent or reread.
            If value.Trim.Length = 0 Then Exit Property
            Dim registerNumber As Integer
            Dim ary As String()
            ' PrepareToChangeStateInfo runs for any non-blank text, including text that matches
            ' neither prefix. RestartAfterChangeStateInfo then runs only inside the RCL and SAV
            ' branches. Contains is case-sensitive, so "rcl,3,x" matches neither branch and
            ' reaches only the common steps at the end.
            PrepareToChangeStateInfo()
            ' Contains matches the prefix anywhere in the text, and RCL is tested first. Text
            ' holding both "RCL," and "SAV," is therefore treated as a recall.
            If value.Contains("RCL,") = True Then
                ' Example: "RCL,3,Bench" splits into "RCL", "3" and "Bench". Text before the
                ' prefix stays in the first field and is not checked, so "xRCL,3,Bench" behaves
                ' the same way.
                ary = value.Split(CChar(","))
                ' Exactly three comma-separated fields are required. A name that itself contains a
                ' comma splits into more fields, and then nothing is sent, although the label,
                ' mask and refresh steps below still run.
                If ary.GetUpperBound(0) = 2 Then ' register name contains commas
                    ' IsNumeric allows surrounding spaces and CInt ignores them, so "RCL, 3
                    ' ,Bench" still selects register 3.
                    If IsNumeric(ary(1)) = True Then ' register number
                        ' IsNumeric accepts decimals and CInt rounds halves to even. So "3.6"
                        ' selects register 4 and "2.5" selects register 2.
                        registerNumber = CInt(ary(1))
                        ' Registers 0 to 9 inclusive are accepted, the same bounds as
                        ' FIRST_REGISTER and LAST_REGISTER. Any other number sends nothing.
                        If registerNumber >= 0 And registerNumber <= 9 Then
                            ' Double quotes are stripped from the trimmed name so it cannot close
                            ' the quoted argument early. The register is named before the recall
                            ' command is sent.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & ary(2).Trim.Replace("""", "") & Chr(34) & "," & registerNumber.ToString)
                            ' Example: "RCL,3,Bench" sends MEM:STAT:DEF "Bench",3 and then *RCL 3.
                            ' A register number outside 0..9, such as 12, sends neither command.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*RCL " & registerNumber.ToString)
                        End If
                    End If
                End If
                ' After a recall the labels are updated and the full mask is set before the
                ' refresh as well as after it, so the refresh runs with every item selected.
                _sensorParent.UpdateAveragesLabel()
                _sensorParent.UpdateFrequencyLabel()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
                RefreshStateAfterPropertyChange()
                RestartAfterChangeStateInfo()
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            ElseIf value.Contains("SAV,") = True Then
                ' The save path splits the text the same way as the recall path, so the field
                ' rules and examples above apply here too.
                ary = value.Split(CChar(","))
                ary = value.Split(CChar(","))
                ' "SAV,3,A,B" has four fields and sends nothing, the same as on the recall path.
                If ary.GetUpperBound(0) = 2 Then ' register name contains commas
                    If IsNumeric(ary(1)) = True Then ' register number
                        registerNumber = CInt(ary(1))
                        If registerNumber >= 0 And registerNumber <= 9 Then
                            ' For a save the register name is defined first, then *SAV stores the
                            ' current state in that register.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "MEM:STAT:DEF " & Chr(34) & ary(2).Trim.Replace("""", "") & Chr(34) & "," & registerNumber.ToString)
                            ' *SAV is sent only after the register has been named, and only for
                            ' registers 0 to 9.
                            _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "*SAV " & registerNumber.ToString)
                        End If
                    End If
                End If
                ' The save path goes straight to the restart without calling
                ' RefreshStateAfterPropertyChange.
                RestartAfterChangeStateInfo()
                ' The save path restores the full mask only once, after the restart.
                _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
            End If
            ' These last steps run for every non-blank value, including text that matches neither
            ' prefix or fails the checks above.
            _sensorParent.ReadSensorState()
            ' The labels are updated after ReadSensorState. On a recall they are therefore updated
            ' twice, once before the refresh and once after the state is read.
            _sensorParent.UpdateAveragesLabel()
            _sensorParent.UpdateFrequencyLabel()
            ' This object is assigned again as frmMain's property page object after the sensor
            ' state is read.
            frmMain.PropertyPageObject = Me
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts 0.001 to 32 inclusive, which matches DefaultValue(32.0).
    ''' </summary>
    <Browsable(True), _
        Bindable(False), _
        [ReadOnly](True), _
        DefaultValue(32.0), _
        DesignOnly(False), _
        Category("Output"), _
        DisplayName("RO Cutoff Freq (Hz)"), _
        Description("Recorder out cutoff frequency (0.001Hz to 120.000Hz)"), _
        ModesAttr(41)> _
    Overrides Property ROCutOffFreq() As Double
        Get
            Return _baseSensorState._recorderOutFC
        End Get
        Set(ByVal Value As Double)
            ' There is no _refreshingPropertyPage guard here. The narrow mask covers the
            ' recorder-out limits, state and cutoff together.
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or _
                frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or _
                frmSensor.ExecStateCmds.OUTP_REC_STAT Or _
                frmSensor.ExecStateCmds.OUTP_REC_FC)
            ' The mask is narrowed before PrepareToChangeStateInfo, and the narrowed mask includes
            ' OUTP_REC_FC, unlike the three other recorder-out setters.
            PrepareToChangeStateInfo()
            ' Only 0.001 to 32 inclusive is stored and sent. A value such as 40 or 0.0005 is
            ' dropped without a command, but the refresh, restart and mask restore still run.
            If Value <= RECORDER_OUT_AVG_CUTOFF_MAX And Value >= RECORDER_OUT_AVG_CUTOFF_MIN Then
                ' Only a value inside the limits replaces the stored cutoff. A rejected value
                ' leaves the previous one in place.
                _recorderOutFC = Value
                ' Example: 10 sends "DIAG:POKE f,1,10". ToString follows the current culture, so
                ' 0.5 becomes "0,5" where the decimal separator is a comma.
                _snsrComm.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "DIAG:POKE f,1," & _recorderOutFC.ToString())
            End If
            ' The refresh and the restart run under the four-item mask even when the value was
            ' dropped.
            RefreshStateAfterPropertyChange()
            RestartAfterChangeStateInfo()
            _sensorParent.SetCmdMask(frmSensor.ExecStateCmds.SERV_SENS_SNUM Or frmSensor.ExecStateCmds.SERV_SENS_TYPE Or frmSensor.ExecStateCmds.SERV_VERS_SYST Or frmSensor.ExecStateCmds.SERV_VERS_PROC Or frmSensor.ExecStateCmds.OPT Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MAX Or frmSensor.ExecStateCmds.SERV_SENS_FREQ_MIN Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MAX Or frmSensor.ExecStateCmds.SERV_SENS_POW_USAB_MIN Or frmSensor.ExecStateCmds.AVER_COUN Or frmSensor.ExecStateCmds.AVER_COUN_AUTO Or frmSensor.ExecStateCmds.AVER_STAT Or frmSensor.ExecStateCmds.AVER_SDET Or frmSensor.ExecStateCmds.MRAT Or frmSensor.ExecStateCmds.FREQ Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG Or frmSensor.ExecStateCmds.SENS_POW_AC_RANG_AUTO Or frmSensor.ExecStateCmds.CORR_DCYC Or frmSensor.ExecStateCmds.CORR_DYCC_STAT Or frmSensor.ExecStateCmds.CORR_GAIN2 Or frmSensor.ExecStateCmds.CORR_GAIN2_STAT Or frmSensor.ExecStateCmds.UNIT_POW Or frmSensor.ExecStateCmds.INIT_CONT Or frmSensor.ExecStateCmds.TRIG_SOUR Or frmSensor.ExecStateCmds.TRIG_SLOP Or frmSensor.ExecStateCmds.TRIG_LEV Or frmSensor.ExecStateCmds.TRIG_HYST Or frmSensor.ExecStateCmds.TRIG_DELAY Or frmSensor.ExecStateCmds.TRIG_DELAY_AUTO Or frmSensor.ExecStateCmds.INP_TRIG_IMP Or frmSensor.ExecStateCmds.OUTP_REC_LIM_LOW Or frmSensor.ExecStateCmds.OUTP_REC_LIM_UPP Or frmSensor.ExecStateCmds.OUTP_REC_STAT Or frmSensor.ExecStateCmds.UOP_BAS_ROEN Or frmSensor.ExecStateCmds.SYST_DATE Or frmSensor.ExecStateCmds.SYST_TIME Or frmSensor.ExecStateCmds.OUTP_REC_FC)
        End Set
    End Property

    ''' <summary>
    ''' The setting stays on the application side. The setter stores a private copy, and the getter
    ''' reads the base object.
    ''' </summary>
    <Browsable(True), _
        DisplayName("Time Out (ms)"), _
        Description("Sets maximum measurmeent time or timeout which is an Application setting"), _
        DesignOnly(False), _
        Bindable(False), _
        [ReadOnly](True), _
        Category("Application"), _
        ModesAttr(41), _
        DefaultValue(False)> _
    Overrides Property TimeOut_ms() As Integer
        Get
            ' This reads the base object's TimeOut_ms property rather than a field, so the base
            ' object's own getter logic runs here.
            Return _baseSensorState.TimeOut_ms
        End Get
        Set(ByVal Value As Integer)
            ' The setter only records the value in this class's private _timeOut_mS. It sends
            ' nothing to the sensor, and the getter reads the base object's TimeOut_ms.
            _timeOut_mS = Value
        End Set
    End Property

#End Region

End Class
