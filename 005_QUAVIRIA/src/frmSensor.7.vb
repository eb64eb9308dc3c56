Option Explicit On
Option Strict On

Imports System.Threading
Imports HID_SICL.HID_SICL

''' <summary>
''' sensor main page where user operates with mouse
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSensor
    Inherits System.Windows.Forms.Form
    Implements IMeasurementSource

    'Required by the Windows Form Designer

    Friend WithEvents TraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "    Constants"
    ''' <summary>
    ''' &amp;HFFFF is 65535, the largest value an unsigned 16-bit count can hold.
    ''' </summary>
    Public Const MAX_BUFFER_SIZE As Integer = &HFFFF

#End Region
#Region "    Variables"

#End Region
    Private Const POINTS_PER_INCH As Double = 72

    'State mashine outputs from this component. 

#Region "   Variables - other"

    'FEATURES

    'Timers

    'test

    'State variables that needed to be set to a known value.
    'Set from the UI Values during a config read at form load.

    'Flags set by internal mechenism it is loading changing states on its own. Do not reprogram back to the meter. 

    'Debug variables

#End Region

#Region "   Events, Delegates - measurement cycling"

#End Region
#Region "   Properties - measurement cycling"

#End Region
#Region " Variables - UI"

    ' Phase1 - New variables for repositioning the sensor panels for vertical dock... 

#End Region


    'Logging variables


    'Variables used to store UOP parameters during RO.



    ''' <summary>
    ''' The three command masks are written out flag by flag rather than built from one another, so
    ''' a new settable ExecStateCmds member has to be added to each by hand. This one equals
    ''' AllCmdsExceptFixed without SYST_DATE and SYST_TIME.
    ''' </summary>
    Public Const AllCmdsExceptFixedTimeDate As ExecStateCmds = _
                ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or _
                ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or _
                ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or _
                ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
                ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or _
                ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or _
                ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or _
                ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or _
                ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or _
                ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or _
                ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or _
                ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or _
                ExecStateCmds.UOP_BAS_ROEN Or _
                ExecStateCmds.OUTP_REC_FC

    ''' <summary>
    ''' Equals AllCmds minus the nine SERV_* and OPT flags; unlike the mask above it still includes
    ''' SYST_DATE and SYST_TIME.
    ''' </summary>
    Public Const AllCmdsExceptFixed As ExecStateCmds = _
                    ExecStateCmds.AVER_COUN Or ExecStateCmds.AVER_COUN_AUTO Or _
                    ExecStateCmds.AVER_STAT Or ExecStateCmds.AVER_SDET Or _
                    ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or _
                    ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
                    ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or _
                    ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or _
                    ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or _
                    ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or _
                    ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or _
                    ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or _
                    ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or _
                    ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or _
                  ExecStateCmds.UOP_BAS_ROEN Or _
                    ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or _
                    ExecStateCmds.OUTP_REC_FC

    ''' <summary>
    ''' Superset of both masks above: every flag in AllCmdsExceptFixed plus SERV_SENS_SNUM,
    ''' SERV_SENS_TYPE, SERV_VERS_SYST, SERV_VERS_PROC, OPT, SERV_SENS_FREQ_MAX, SERV_SENS_FREQ_MIN,
    ''' SERV_SENS_POW_USAB_MAX and SERV_SENS_POW_USAB_MIN.
    ''' </summary>
    Public Const AllCmds As ExecStateCmds = _
    ExecStateCmds.SERV_SENS_SNUM Or ExecStateCmds.SERV_SENS_TYPE Or _
    ExecStateCmds.SERV_VERS_SYST Or ExecStateCmds.SERV_VERS_PROC Or _
    ExecStateCmds.OPT Or ExecStateCmds.SERV_SENS_FREQ_MAX Or _
    ExecStateCmds.SERV_SENS_FREQ_MIN Or ExecStateCmds.SERV_SENS_POW_USAB_MAX Or _
    ExecStateCmds.SERV_SENS_POW_USAB_MIN Or ExecStateCmds.AVER_COUN Or _
    ExecStateCmds.AVER_COUN_AUTO Or ExecStateCmds.AVER_STAT Or _
    ExecStateCmds.AVER_SDET Or ExecStateCmds.MRAT Or ExecStateCmds.FREQ Or _
    ExecStateCmds.SENS_POW_AC_RANG Or ExecStateCmds.SENS_POW_AC_RANG_AUTO Or _
    ExecStateCmds.CORR_DCYC Or ExecStateCmds.CORR_DYCC_STAT Or _
    ExecStateCmds.CORR_GAIN2 Or ExecStateCmds.CORR_GAIN2_STAT Or _
    ExecStateCmds.UNIT_POW Or ExecStateCmds.INIT_CONT Or _
    ExecStateCmds.TRIG_SOUR Or ExecStateCmds.TRIG_SLOP Or _
    ExecStateCmds.TRIG_LEV Or ExecStateCmds.TRIG_HYST Or _
    ExecStateCmds.TRIG_DELAY Or ExecStateCmds.TRIG_DELAY_AUTO Or _
    ExecStateCmds.INP_TRIG_IMP Or ExecStateCmds.OUTP_REC_LIM_LOW Or _
    ExecStateCmds.OUTP_REC_LIM_UPP Or ExecStateCmds.OUTP_REC_STAT Or _
    ExecStateCmds.UOP_BAS_ROEN Or _
    ExecStateCmds.SYST_DATE Or ExecStateCmds.SYST_TIME Or _
    ExecStateCmds.OUTP_REC_FC

    'Relative values


#Region "   Variables - measurement state"


    'Sensor status codes

    'Diagnostic structures


#End Region

End Class
