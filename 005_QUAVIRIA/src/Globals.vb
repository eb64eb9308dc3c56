' Holds shared text constants and converts numbers to and from sensor text with one fixed en-US
' number format, whatever the thread culture is. Callers pass raw strings to the parse helpers and
' pass numbers to the ToSensorString helpers to get text back.
Imports System.Globalization
Imports System.IO
Module Globals
    Public Const FIXED_PITCH_FONT_NAME As String = "Lucida Console"
    Public FW_OLDEST_MAJOR_VERSION As Integer = 0
    Public FW_OLDEST_MINOR_VERSION As Integer = 99
    Public FW_OLDEST_BUILD_VERSION As Integer = 27
    '
    'File header constants
    '
    Public Const LOGGER_HEADER As String = "PMA-12 Log" + vbTab + "1.0"
    Public Const LOGGER_HEADER_1_1 As String = "PMA-12 Log" + vbTab + "1.1"
    Public Const MEAS_LOG_HEADER_1_1 As String = "PMA-12 Measurement Log 1.1"
    Public Const GRAPH_HEADER_1_1 As String = "PMA-12 Strip Chart 1.1"
    Public Const LANGUAGE_HEADER_1_1 As String = "LANG 1.1:"
    Public Const TRACE_HEADER_1_1 As String = "PMA-12 TRACE 1.1"

    ''' <summary>
    ''' Every parse and format helper below uses this format, so '.' is the decimal point. The True
    ''' flag lets a user's own en-US settings override it.
    ''' </summary>
    Private Dim nfi_USA As System.Globalization.NumberFormatInfo = New System.Globalization.CultureInfo("en-US", True).NumberFormat
    Public Function SensorStringToLong(ByVal s As String) As Long
        Return Long.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToInteger(ByVal s As String) As Integer
        Return Integer.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToDouble(ByVal s As String) As Double
        ' Empty text gives 0 here, while the other parse helpers throw on it. Nothing on s is
        ' guarded, so Nothing throws when Length is read.
        If s.Length = 0 Then
            Return 0
        Else
            Return Double.Parse(s, nfi_USA)
        End If
    End Function
    Public Function SensorStringToSingle(ByVal s As String) As Single
        Return Single.Parse(s, nfi_USA)
    End Function
    Public Function SensorStringToDecimal(ByVal s As String) As Decimal
        Return Decimal.Parse(s, nfi_USA)
    End Function
    Public Function LongToSensorString(ByVal n As Long) As String
        ' CStr makes the digits. That text then acts as the format string and has no braces, so it
        ' comes back unchanged.
        Return String.Format(nfi_USA, CStr(n))
    End Function
    Public Function IntegerToSensorString(ByVal n As Integer) As String
        Return String.Format(nfi_USA, CStr(n))
    End Function
    Public Function DoubleToSensorString(ByVal n As Double) As String
        Return n.ToString(nfi_USA)
    End Function
    Public Function SingleToSensorString(ByVal n As Single) As String
        Return n.ToString(nfi_USA)
    End Function
    Public Function DecimalToSensorString(ByVal n As Decimal) As String
        Return n.ToString(nfi_USA)
    End Function
    Public Function IsNumeric_USA(ByVal s As String) As Boolean
        Dim d As Double
        ' Float with invariant info rejects group separators, so "1,000" gives False even though
        ' SensorStringToDouble accepts it.
        Return Double.TryParse( _
           s, _
           Globalization.NumberStyles.Float, _
           Globalization.NumberFormatInfo.InvariantInfo, _
           d)
    End Function
    ''' <summary>
    ''' Entries are indexed by NODES values 0 to 3, so both lists must stay in the same order.
    ''' </summary>
    Public NODE_STRINGS() As String = {"Sensor Index", "Sensor serial number", "Sensor address", "Sensor path use to to access sensor"}
    Public Enum NODES
        SNSR_IDX_NODE = 0
        SNSR_SERIAL_NUMBER_NODE
        SNSR_ADDRESS_NODE
        SNSR_PATH_NODE
    End Enum
End Module
