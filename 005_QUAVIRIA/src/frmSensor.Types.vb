' Types frmSensor's files name but no file declared: the command mask, the continuous trigger
' modes of the GUI, the limiting side for the font size, and the delegates and event types of
' the measurement loop. Written from their callers.
Partial Public Class frmSensor

    ''' <summary>
    ''' One flag per SCPI setting ReadSensorState reads back; SetCmdMask keeps the mask of those to
    ''' read after a change. In the order of AllCmds.
    ''' </summary>
    <Flags()> _
    Public Enum ExecStateCmds As Long
        SERV_SENS_SNUM = &H1L
        SERV_SENS_TYPE = &H2L
        SERV_VERS_SYST = &H4L
        SERV_VERS_PROC = &H8L
        OPT = &H10L
        SERV_SENS_FREQ_MAX = &H20L
        SERV_SENS_FREQ_MIN = &H40L
        SERV_SENS_POW_USAB_MAX = &H80L
        SERV_SENS_POW_USAB_MIN = &H100L
        AVER_COUN = &H200L
        AVER_COUN_AUTO = &H400L
        AVER_STAT = &H800L
        AVER_SDET = &H1000L
        MRAT = &H2000L
        FREQ = &H4000L
        SENS_POW_AC_RANG = &H8000L
        SENS_POW_AC_RANG_AUTO = &H10000L
        CORR_DCYC = &H20000L
        CORR_DYCC_STAT = &H40000L
        CORR_GAIN2 = &H80000L
        CORR_GAIN2_STAT = &H100000L
        UNIT_POW = &H200000L
        INIT_CONT = &H400000L
        TRIG_SOUR = &H800000L
        TRIG_SLOP = &H1000000L
        TRIG_LEV = &H2000000L
        TRIG_HYST = &H4000000L
        TRIG_DELAY = &H8000000L
        TRIG_DELAY_AUTO = &H10000000L
        INP_TRIG_IMP = &H20000000L
        OUTP_REC_LIM_LOW = &H40000000L
        OUTP_REC_LIM_UPP = &H80000000L
        OUTP_REC_STAT = &H100000000L
        UOP_BAS_ROEN = &H200000000L
        SYST_DATE = &H400000000L
        SYST_TIME = &H800000000L
        OUTP_REC_FC = &H1000000000L
    End Enum

    ''' <summary>
    ''' Continuous trigger as the Trigger menu sets it: off (single), or on with the display updated
    ''' after every step (INIT:CONT on).
    ''' </summary>
    Friend Enum GUI_CONTINUOUS_TRIGGER_MODES
        CONT_OFF
        CONT_INTERMEDIATE
    End Enum

    ''' <summary>
    ''' Which side of the drawing frame limits the font size (as in frmMeasurement).
    ''' </summary>
    Private Enum LIMITING_DIMENSION
        WIDTH
        HEIGHT
    End Enum

    Friend Delegate Sub delStdEvent(ByVal sender As Object, ByVal e As System.EventArgs)
    Friend Delegate Sub delNullSub()
    Friend Delegate Sub timedout_del()
    Friend Delegate Sub delSetupForChange()
    Friend Delegate Sub delReStartMeasurmentLoop()
    Friend Delegate Function delMeasurementLatency() As Integer
    Friend Delegate Sub delClearMeasuredValue()
    Friend Delegate Sub delSetupForSingleMeasurements()

    Public Delegate Sub DeviceChangeEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub MeasurementLoopRestartEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TimedOutEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub MeasurementLoopEventHandler()
    Public Delegate Sub StateTransitionManagerEvent_0EventHandler()

End Class
