''' <summary>
''' This attribute holds a bit mask of Mode_Attributes flags saying in which sensor modes the
''' property is shown and editable.
''' </summary>
<AttributeUsage(AttributeTargets.Property, Inherited:=False, AllowMultiple:=False)> _
Public Class ModesAttr
    Inherits Attribute

    Private _modes As UInt32 = 0
    Public Function IsEnabled(ByVal sensor_mode As SENSOR_MODES) As Boolean
        ' A mask of Mode_Attributes.MODE_IS_UNKNOWN (0) makes the property hidden and disabled in
        ' every mode.
        If _modes = Mode_Attributes.MODE_IS_UNKNOWN Then
            Return False
        Else
            Select Case (sensor_mode)
                Case SENSOR_MODES.NML
                    ' The mode's _rw flag must be set in the mask.
                    Return (_modes And Mode_Attributes.NML_rw) = Mode_Attributes.NML_rw

                Case SENSOR_MODES.UOP
                    Return (_modes And Mode_Attributes.UOP_rw) = Mode_Attributes.UOP_rw

                Case SENSOR_MODES.RECORDER_OUT
                    Return (_modes And Mode_Attributes.RECORDER_OUT_rw) = Mode_Attributes.RECORDER_OUT_rw

                Case SENSOR_MODES.POWER_SWEEP
                    Return (_modes And Mode_Attributes.POWER_SWEEP_rw) = Mode_Attributes.POWER_SWEEP_rw

                Case SENSOR_MODES.FREQUENCY_SWEEP
                    Return (_modes And Mode_Attributes.FREQUENCY_SWEEP_rw) = Mode_Attributes.FREQUENCY_SWEEP_rw

                Case SENSOR_MODES.BURST_MEASUREMENT
                    Return (_modes And Mode_Attributes.BURST_MEASUREMENT_rw) = Mode_Attributes.BURST_MEASUREMENT_rw
            End Select
            ' A mode not listed above is never enabled.
            Return False
        End If
    End Function
    Public Function IsVisible(ByVal sensor_mode As SENSOR_MODES) As Boolean
        If _modes = Mode_Attributes.MODE_IS_UNKNOWN Then
            Return False
        Else
            Select Case (sensor_mode)
                Case SENSOR_MODES.NML
                    ' The property is visible when the mode's _rw flag or its _r flag is set.
                    ' IsEnabled checks _rw alone.
                    Return ((_modes And Mode_Attributes.NML_rw) = Mode_Attributes.NML_rw) Or _
                       ((_modes And Mode_Attributes.NML_r) = Mode_Attributes.NML_r)

                Case SENSOR_MODES.UOP
                    Return ((_modes And Mode_Attributes.UOP_rw) = Mode_Attributes.UOP_rw) Or _
                       ((_modes And Mode_Attributes.UOP_r) = Mode_Attributes.UOP_r)

                Case SENSOR_MODES.RECORDER_OUT
                    Return ((_modes And Mode_Attributes.RECORDER_OUT_rw) = Mode_Attributes.RECORDER_OUT_rw) Or _
                       ((_modes And Mode_Attributes.RECORDER_OUT_r) = Mode_Attributes.RECORDER_OUT_r)

                Case SENSOR_MODES.POWER_SWEEP
                    Return ((_modes And Mode_Attributes.POWER_SWEEP_rw) = Mode_Attributes.POWER_SWEEP_rw) Or _
                       ((_modes And Mode_Attributes.POWER_SWEEP_r) = Mode_Attributes.POWER_SWEEP_r)

                Case SENSOR_MODES.FREQUENCY_SWEEP
                    Return ((_modes And Mode_Attributes.FREQUENCY_SWEEP_rw) = Mode_Attributes.FREQUENCY_SWEEP_rw) Or _
                       ((_modes And Mode_Attributes.FREQUENCY_SWEEP_r) = Mode_Attributes.FREQUENCY_SWEEP_r)

                Case SENSOR_MODES.BURST_MEASUREMENT
                    Return ((_modes And Mode_Attributes.BURST_MEASUREMENT_rw) = Mode_Attributes.BURST_MEASUREMENT_rw) Or _
                       ((_modes And Mode_Attributes.BURST_MEASUREMENT_r) = Mode_Attributes.BURST_MEASUREMENT_r)
            End Select
            Return False
        End If
    End Function
    ''' <summary>
    ''' These negations inherit the empty-mask and unlisted-mode cases, so they return True there.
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
    ''' The mask is stored as given. Nothing checks that its bits are Mode_Attributes flags.
    ''' </summary>
    Public Sub New(ByVal modes As UInt32)
        _modes = modes
    End Sub
End Class
