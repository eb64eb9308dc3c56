''' <summary>
''' This attribute holds a bit mask of SENSOR_MODES flags saying in which sensor modes the property
''' is shown and editable.
''' </summary>
<AttributeUsage(AttributeTargets.Property, Inherited:=False, AllowMultiple:=False)> _
Public Class ModesAttr
    Inherits Attribute

    Private _modes As UInt32 = 0
    Public Function IsEnabled(ByVal sensor_mode As SENSOR_MODES) As Boolean
        ' A mask equal to SENSOR_MODES.NONE makes the property hidden and disabled in every mode.
        If _modes = SENSOR_MODES.NONE Then
            Return False
        Else
            Select Case (sensor_mode)
                Case SENSOR_MODES.MODE_VSWR_RFL_LOG
                    ' Every bit of the mode's _STD flag must be present in the mask; a partial
                    ' overlap does not count.
                    Return (_modes And SENSOR_MODES.MODE_VSWR_RFL_LOG_STD) = SENSOR_MODES.MODE_VSWR_RFL_LOG_STD

                Case SENSOR_MODES.MODE_VSWR_RFL_LINEAR
                    Return (_modes And SENSOR_MODES.MODE_VSWR_RFL_LINEAR_STD) = SENSOR_MODES.MODE_VSWR_RFL_LINEAR_STD

                Case SENSOR_MODES.MODE_PWR_LOG
                    Return (_modes And SENSOR_MODES.MODE_PWR_LOG_STD) = SENSOR_MODES.MODE_PWR_LOG_STD

                Case SENSOR_MODES.MODE_PWR_LINEAR
                    Return (_modes And SENSOR_MODES.MODE_PWR_LINEAR_STD) = SENSOR_MODES.MODE_PWR_LINEAR_STD

                Case SENSOR_MODES.MODE_FREQUENCY
                    Return (_modes And SENSOR_MODES.MODE_FREQUENCY_STD) = SENSOR_MODES.MODE_FREQUENCY_STD

                Case SENSOR_MODES.MODE_TDR
                    Return (_modes And SENSOR_MODES.MODE_TDR_STD) = SENSOR_MODES.MODE_TDR_STD
            End Select
            ' A mode not listed above is never enabled.
            Return False
        End If
    End Function
    Public Function IsVisible(ByVal sensor_mode As SENSOR_MODES) As Boolean
        If _modes = SENSOR_MODES.NONE Then
            Return False
        Else
            Select Case (sensor_mode)
                Case SENSOR_MODES.MODE_VSWR_RFL_LOG
                    ' The property is visible when the mode's _STD flag or its _MODE_HIDDEN flag
                    ' is fully present. IsEnabled checks _STD alone.
                    Return ((_modes And SENSOR_MODES.MODE_VSWR_RFL_LOG_STD) = SENSOR_MODES.MODE_VSWR_RFL_LOG_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_VSWR_RFL_LOG_MODE_HIDDEN) = SENSOR_MODES.MODE_VSWR_RFL_LOG_MODE_HIDDEN)

                Case SENSOR_MODES.MODE_VSWR_RFL_LINEAR
                    Return ((_modes And SENSOR_MODES.MODE_VSWR_RFL_LINEAR_STD) = SENSOR_MODES.MODE_VSWR_RFL_LINEAR_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_VSWR_RFL_LINEAR_MODE_HIDDEN) = SENSOR_MODES.MODE_VSWR_RFL_LINEAR_MODE_HIDDEN)

                Case SENSOR_MODES.MODE_PWR_LOG
                    Return ((_modes And SENSOR_MODES.MODE_PWR_LOG_STD) = SENSOR_MODES.MODE_PWR_LOG_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_PWR_LOG_MODE_HIDDEN) = SENSOR_MODES.MODE_PWR_LOG_MODE_HIDDEN)

                Case SENSOR_MODES.MODE_PWR_LINEAR
                    Return ((_modes And SENSOR_MODES.MODE_PWR_LINEAR_STD) = SENSOR_MODES.MODE_PWR_LINEAR_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_PWR_LINEAR_MODE_HIDDEN) = SENSOR_MODES.MODE_PWR_LINEAR_MODE_HIDDEN)

                Case SENSOR_MODES.MODE_FREQUENCY
                    Return ((_modes And SENSOR_MODES.MODE_FREQUENCY_STD) = SENSOR_MODES.MODE_FREQUENCY_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_FREQUENCY_MODE_HIDDEN) = SENSOR_MODES.MODE_FREQUENCY_MODE_HIDDEN)

                Case SENSOR_MODES.MODE_TDR
                    Return ((_modes And SENSOR_MODES.MODE_TDR_STD) = SENSOR_MODES.MODE_TDR_STD) Or _
                       ((_modes And SENSOR_MODES.MODE_TDR_MODE_HIDDEN) = SENSOR_MODES.MODE_TDR_MODE_HIDDEN)
            End Select
            Return False
        End If
    End Function
    ''' <summary>
    ''' These negations inherit the NONE and unlisted-mode cases, so they return True there.
    ''' </summary>
    Public Function IsDisabled(ByVal sensor_mode As SENSOR_MODES) As Boolean
        Return Not IsEnabled(sensor_mode)
    End Function
    Public Function IsHidden(ByVal sensor_mode As SENSOR_MODES) As Boolean
        Return Not IsVisible(sensor_mode)
    End Function
    Public Property Modes() As UInt32
        Get
            Return _modes
        End Get
        Set(ByVal value As UInt32)
            _modes = value
        End Set
    End Property
    ''' <summary>
    ''' The mask is stored as given. Nothing checks that its bits are SENSOR_MODES flags.
    ''' </summary>
    Public Sub New(ByVal modes As UInt32)
        _modes = modes
    End Sub
End Class
