' Declares the controls and form-level state of an interactive test window for an HID_SICL
' instrument interface. The toolbar covers device choice, a timeout menu and font size; below it
' sit command entry, formatted and unformatted response views, macros, continuous reading and
' logging. A BackgroundWorker, two timers and a timeout worker allow work to run away from the UI
' thread. Shared flags, a spool buffer and the log stream, file name and index hold state between
' event handlers.
Option Explicit On
Option Strict On

Imports System.IO.Ports
Imports HID_SICL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTestHarness
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSensorInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDeviceList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdRefreshList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Fixed timeout choices named by their length in seconds, from 1 to 100; a separate disabled
    ''' choice is declared further down as mnuTMO_Disabled.
    ''' </summary>
    Friend WithEvents mnuTMO_1s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_2s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_5s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_10s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_20s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_50s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTMO_100s As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTMO As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdIncreaseFontSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdDecreaseFontSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblRead As System.Windows.Forms.Label
    Friend WithEvents lblContinuousInverval As System.Windows.Forms.Label
    Friend WithEvents cboContinuousRate As System.Windows.Forms.ComboBox
    Friend WithEvents chkContinuous As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrettyFormat As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The formatted and unformatted views sit together in Panel1 with Splitter1 between them, so
    ''' the user can resize the two views against each other.
    ''' </summary>
    Friend WithEvents txtFormattedBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents txtUnformattedBuffer As System.Windows.Forms.TextBox
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdClearList As System.Windows.Forms.Button
    Friend WithEvents cboCmdAndParameters As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRST As System.Windows.Forms.Button
    Friend WithEvents cmdDCL As System.Windows.Forms.Button
    Friend WithEvents chkLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSend As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoQuery As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSYST_ERR_QM As System.Windows.Forms.Button
    Friend WithEvents lblCommand As System.Windows.Forms.Label
    Friend WithEvents cmdGetBuffer As System.Windows.Forms.Button
    Friend WithEvents cmdSendCmd As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents tmoLbl As System.Windows.Forms.Label
    Friend WithEvents pbTimeOut As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    ''' <summary>
    ''' WithEvents lets handlers bind to this worker's events through Handles clauses; its DoWork
    ''' runs on a thread-pool thread, so it must not touch controls directly.
    ''' </summary>
    Friend WithEvents bkWrkr As System.ComponentModel.BackgroundWorker
    Friend WithEvents tmrContinuous As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMacros As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAddMacro As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateMacro As System.Windows.Forms.Button
    Friend WithEvents udRepeatCnt As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdDeleteMacro As System.Windows.Forms.Button
    Friend WithEvents mnuTMO_Disabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdLogFile As System.Windows.Forms.Button
    Friend WithEvents dlgSendDataToFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdStartLog As System.Windows.Forms.Button
    Friend WithEvents cmdEndLog As System.Windows.Forms.Button
    Friend WithEvents chkBinaryRead As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Typed as CustomCBO rather than a standard ComboBox.
    ''' </summary>
    Friend WithEvents cboCommands As CustomCBO

#Region "constants"
    ''' <summary>
    ''' No access modifier is given, so this constant is private to the form.
    ''' </summary>
    Const MIN_FONT_SIZE As Long = 8
#End Region

#Region "form level variables"

    ''' <summary>
    ''' As a custom numeric format it zero-pads to seven digits, so 42 becomes "0000042", while a
    ''' longer value such as 12345678 keeps all eight digits and is not cut.
    ''' </summary>
    Friend Const CNTR_FMT_STR As String = "0000000"
    ''' <summary>
    ''' The arrows carry a space on each side, so they can be placed between text without adding
    ''' separators.
    ''' </summary>
    Friend Const IN_ARROW As String = " ← "
    Friend Const OUT_ARROW As String = " → "

#Region "ifcSICL"
    ''' <summary>
    ''' WithEvents lets the form handle this object's events with Handles clauses; reassigning the
    ''' field rebinds those handlers to the new instance.
    ''' </summary>
    WithEvents ifcSICL As HID_SICL.HID_SICL.HID_SICL
#End Region

    ''' <summary>
    ''' Not declared WithEvents, so any of its events must be wired with AddHandler.
    ''' </summary>
    Friend ireadTh As HID_SICL_threaded_iread

    'these need to be made form level variables so we can track if we get a ddc event after a drop down that there is still something in the message queue
    Friend bln_cboCommandsDroppedOnce As Boolean
#End Region

#Region "Timeout variables"
    Public bkTMOWkr As BackgroundTimeOutWorker
    ''' <summary>
    ''' As an Integer count of milliseconds it can hold far more than the largest 100 second menu
    ''' choice, which is 100000 ms.
    ''' </summary>
    Public TMO_ms As Integer
#End Region

    ''' <summary>
    ''' Both flags are declared in one statement and start as False until set.
    ''' </summary>
    Public iwriteInProgress As Boolean, ireadInProgress As Boolean

    ''' <summary>
    ''' Starts as Nothing and must be created with New before anything is appended.
    ''' </summary>
    Friend sbSpool As System.Text.StringBuilder

#Region "read buffer into listbox code"
#End Region

    ''' <summary>
    ''' Remains Nothing until a log file is opened, so any write must check it first.
    ''' </summary>
    Private logStream As System.IO.StreamWriter
    Private logDataFile As String
    Private logDataIndex As Long

End Class
