Public Interface IMeasurementSink
    Sub RemoveSource(ByVal source As IMeasurementSource)
    Sub AddSource(ByVal source As IMeasurementSource)
    ''' <summary>
    ''' Returns a Visual Basic Collection, which is indexed from 1, not 0.
    ''' </summary>
    Function Sources() As Collection
    ''' <summary>
    ''' One reading from a source the sink was given with AddSource.
    ''' </summary>
    Sub NewData(ByVal source As IMeasurementSource, ByVal value As Double)
End Interface

Public Interface IMeasurementSource

    Event NewData(ByVal source As IMeasurementSource, ByVal value As Double)
    Event NewOffset(ByVal source As IMeasurementSource, ByVal value As Double)
    ''' <summary>
    ''' Disconnect identifies the source by its Identity node rather than by the source object,
    ''' unlike NewData and NewOffset.
    ''' </summary>
    Event Disconnect(ByVal identity As System.Windows.Forms.TreeNode)

    ReadOnly Property Identity As TreeNode
    ReadOnly Property Idx As Integer
    ReadOnly Property SN As String
    ReadOnly Property Path As String
End Interface

Public Interface IMeasurementWindow

    ''' <summary>
    ''' idx counts the window's readings, so a listener subscribed twice can drop the repeat.
    ''' </summary>
    Event NewData(source As frmMeasurement, type As TypesOfMeasurements, incSN As String, refSN As String, value As Double, idx As Integer)
    Event Disconnect(source As frmMeasurement)

    ReadOnly Property Identity As frmMeasurement
End Interface

Public Interface IStripChart

    Property Title As String
    Property MeasurementUnits As PowerUnits
    Property MeasurementValue As Double
    ReadOnly Property Ctl As Control
    Property MDIParent As Form
    Property MaximizeViewOfMeasData As Boolean
    ReadOnly Property UsesUpdateRateMenus As Boolean
    ReadOnly Property UsesSelectButton As Boolean
    ReadOnly Property UsesFloatButton As Boolean
    Sub Paused()

End Interface

Public Enum MEASUREMENT_RATE As Integer
    NORMAL = 0
    ''' <summary>
    ''' Brackets are needed because Double is a Visual Basic keyword.
    ''' </summary>
    [DOUBLE] = 1
    FAST = 2
End Enum

''' <summary>
''' Masks for ModesAttr as the trace window's state (CSensorState_Trace) names them; its own flags,
''' above the Mode_Attributes pairs, added to them (+ 1 adds NML_rw).
''' </summary>
<Flags()> _
Public Enum MODE As UInteger
    SENSORCONNECTED = 65536UI
    DIAGMODE = 131072UI
    TRACEMODE = 262144UI
End Enum

''' <summary>
''' These codes do not match PowerUnits: W is 1 here but PWR_W is 6, and 1 there is PWR_DBW, so
''' convert by name, not by number.
''' </summary>
Public Enum MEAS_UNITS As Integer
    dBm = 0
    W = 1
End Enum

''' <summary>
''' Each value is a single bit, so values combine with Or and are tested with And. The first five
''' pairs follow SENSOR_MODES order: mode m has rw = 2^(2m) and r = 2^(2m+1), e.g. POWER_SWEEP (3)
''' gives 64 and 128.
''' </summary>
Public Enum Mode_Attributes As UInteger
    ''' <summary>
    ''' Zero means no bits set, and it differs from SENSOR_MODES.MODE_IS_UNKNOWN, which is 6.
    ''' </summary>
    MODE_IS_UNKNOWN = 0UI
    NML_rw = 1UI
    NML_r = 2UI
    UOP_rw = 4UI
    UOP_r = 8UI
    RECORDER_OUT_rw = 16UI
    RECORDER_OUT_r = 32UI
    POWER_SWEEP_rw = 64UI
    POWER_SWEEP_r = 128UI
    FREQUENCY_SWEEP_rw = 256UI
    FREQUENCY_SWEEP_r = 512UI
    BURST_MEASUREMENT_rw = 1024UI
    BURST_MEASUREMENT_r = 2048UI
    TRACE_MEASUREMENT_rw = 4096UI
    TRACE_MEASUREMENT_r = 8192UI
End Enum

Public Enum NeedleColorEnum As Integer
    Gray = 0
    Red = 1
    Green = 2
    Blue = 3
    Yellow = 4
    Violet = 5
    Magenta = 6
End Enum

Public Enum PowerUnits As Integer
    PWR_DBM = 0
    PWR_DBW = 1
    PWR_DBKW = 2
    PWR_DBUV = 3
    PWR_DBMV = 4
    PWR_DBV = 5
    PWR_W = 6
    PWR_MW = 7
    PWR_UW = 8
    PWR_NW = 9
    PWR_PW = 10
    PWR_V = 11
    PWR_MV = 12
    PWR_UV = 13
End Enum

Public Enum READ_CALLBACK_RETURNED As Integer
    NOT_RETURNED = 0
    RETURNED = 1
End Enum

Public Enum RETURN_TYPES As Integer
    RETURN_RESET = 0
    STRING_RETURN = 1
    NO_RETURN = 2
    TIMEDOUT = 3
    ABORT = 4
    UNABLE_TO_DCL = 5
    BINARY_RETURN = 6
End Enum

''' <summary>
''' Masks for ModesAttr, made of Mode_Attributes pairs: All is readable in NML, UOP and recorder
''' out (read-only everywhere); NotUnattended is writable in NML and read-only in UOP and recorder
''' out. NORMAL, TRUE_ZERO and CAL_FACTOR are the simulated sensor's modes.
''' </summary>
<Flags()> _
Public Enum SENSOR_MODE As UInteger
    All = Mode_Attributes.NML_r Or Mode_Attributes.UOP_r Or Mode_Attributes.RECORDER_OUT_r
    NotUnattended = Mode_Attributes.NML_rw Or Mode_Attributes.UOP_r Or Mode_Attributes.RECORDER_OUT_r
    NORMAL = Mode_Attributes.NML_rw
    TRUE_ZERO = 16384UI
    CAL_FACTOR = 32768UI
End Enum

Public Enum SENSOR_MODES As Integer
    NML = 0
    UOP = 1
    RECORDER_OUT = 2
    POWER_SWEEP = 3
    FREQUENCY_SWEEP = 4
    BURST_MEASUREMENT = 5
    MODE_IS_UNKNOWN = 6
    PAUSED = 7
    DISCONNECTED = 8
    RECONNECTING = 9
    TRACE = 10
End Enum

''' <summary>
''' Friend, so this enum cannot appear in the Public members of public types.
''' </summary>
Friend Enum SENSOR_POSITIONS As Integer
    INCIDENT = 0
    REFL_THRU = 1
End Enum

Public Enum SENSOR_RANGE As Integer
    LOWER_RANGE = 0
    UPPER_RANGE = 1
End Enum

Public Enum SOFTWARE_DISPLAY_UPDATE As Integer
    INCREMENTAL = 0
    MEASUREMENT_COMPLETED = 1
End Enum

Public Enum SOFTWARE_TRIGGER_MODE As Integer
    CONTINUOUS_MEAS = 0
    SINGLE_MEAS = 1
End Enum

Public Enum STATE_ENUM As Integer
    CONTINUOUS_TRIGGER = 0
    CONTINUOUS_INTERMEDIATE_UPDATES = 1
    CONTINUOUS_WHEN_COMPLETE_UPDATES = 2
    FREQUENCY_SWEEP = 3
    POWER_SWEEP = 4
    RO_INACTIVE = 5
    RO_ACTIVE = 6
    SHUTDOWN = 7
    SINGLE_TRIGGER = 8
    SINGLE_INTERMEDIATE_UPDATES = 9
    SINGLE_WHEN_COMPLETE_UPDATES = 10
    STARTUP = 11
    TRACE = 12
    UOP_INACTIVE = 13
    UOP_ACTIVE = 14
End Enum

Public Enum THREADING_MODEL As Integer
    THREADED = 0
    UNTHREADED_PSEUDO = 1
End Enum

''' <summary>
''' Trace resolution (low res up to 230 points); only the value the code names.
''' </summary>
Public Enum TRACE_RESOLUTION As Integer
    LOW_RES_230 = 0
End Enum

Public Enum TRACE_STYLE As Integer
    SOLID = 0
    DASH = 1
    DOT = 2
End Enum

Public Enum TRIGGER_IMPEDANCE As Integer
    HIGH = 0
    LOW = 1
End Enum

Public Enum TRIGGER_OUT_ENABLED As Integer
    DISABLED = 0
    ENABLED = 1
End Enum

Public Enum TRIGGER_SLOPE As Integer
    NEGATIVE = 0
    POSITIVE = 1
End Enum

Public Enum TRIGGER_SOURCE As Integer
    IMMEDIATE = 0
    INTERNAL = 1
    EXTERNAL = 2
End Enum

Public Enum TypesOfMeasurements As Integer
    REFL_COEFF = 0
    VSWR = 1
    RTN_LOSS = 2
    MISMATCH_LOSS = 3
    GAIN = 4
    LOSS = 5
End Enum

Public Enum WRCONTROL As Integer
    WRITE_ONLY = 0
    WRITE_THEN_READ = 1
    WR_QUIT = 2
    WR_ABORT = 3
End Enum
