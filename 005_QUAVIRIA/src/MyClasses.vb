' Groups small helpers for the instrument forms. A type converter shows marker styles by name in a
' property grid. Two wrappers expose logger and meter form settings as properties, and each needs
' its form passed to its constructor first. A range-clamped number reports changes through an
' event, and a record holds a sensor's identity. The logger wrapper changes settings by clicking
' the form's own buttons and menu items, so the form's click handlers do the work.
Imports DevComponents.DotNetBar.Controls
Imports HP34970
Imports System.Windows.Forms
Public Class CENUMMarkerType
    Inherits System.ComponentModel.ExpandableObjectConverter

    ''' <summary>
    ''' Position in this array is the marker style's integer value: style 0 shows as "X Marker" and
    ''' style 2 as "Filled Rectangle".
    ''' </summary>
    Friend Shared _markerTypes() As String = {"X Marker", "Open Rectangle", "Filled Rectangle"}

    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
        If destinationType Is GetType(UStripChart.MARKER_STYLE) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destinationType)
        End If
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(_markerTypes)
    End Function

    Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
        If TypeOf value Is UStripChart.MARKER_STYLE Then
            ' The enum is converted to its integer and used as the array index, so style 1 yields
            ' "Open Rectangle".
            Return _markerTypes(CInt(value))
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        If sourceType.Equals(GetType(String)) Then
            Return True
        Else
            Return MyBase.CanConvertFrom(context, sourceType)
        End If
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            ' Matching is exact and case-sensitive after trimming, so " Open Rectangle " converts
            ' to style 1, while "open rectangle" goes to the base converter.
            If _markerTypes.Contains(CStr(value).Trim) Then
                Return CType(Array.IndexOf(_markerTypes, CStr(value).Trim), UStripChart.MARKER_STYLE)
            End If
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class

Public Class CLoggerControl
    Friend parentForm As frmLogger
    Property Units() As frmLogger.MEAS_UNITS
        Get
            Return parentForm.displayUnits
        End Get
        Set(ByVal value As frmLogger.MEAS_UNITS)
            ' The pause button is clicked before and after the unit change, with DoEvents letting
            ' queued window messages run between steps. A value outside the three cases still
            ' triggers both pause clicks but changes no menu item.
            parentForm.cmdPause.PerformClick()
            Application.DoEvents()

            Select Case value
                Case frmLogger.MEAS_UNITS.dBm
                    parentForm.DBmToolStripMenuItem.PerformClick()
                Case frmLogger.MEAS_UNITS.W_Eng
                    parentForm.WToolStripMenuItem_Eng.PerformClick()
                Case frmLogger.MEAS_UNITS.W_Sci
                    parentForm.WToolStripMenuItem_Sci.PerformClick()
            End Select

            Application.DoEvents()
            parentForm.cmdPause.PerformClick()
        End Set
    End Property
    ''' <summary>
    ''' These attributes set how a property grid shows the property: its label and help text, and
    ''' that it is visible and editable.
    ''' </summary>
    <System.ComponentModel.DesignOnly(False), _
  System.ComponentModel.Bindable(False), _
  System.ComponentModel.DefaultValue(0), _
  System.ComponentModel.Description("Sets the logger font to a predefined fixed or variable pitch font"), _
  System.ComponentModel.ReadOnly(False), _
  System.ComponentModel.DisplayName("Fixed/Variable Pitch Font"), _
  System.ComponentModel.Browsable(True)> _
    Property DisplayFont() As frmLogger.DISPLAY_FONT
        Get
            Return parentForm._displayFont
        End Get
        Set(ByVal value As frmLogger.DISPLAY_FONT)
            Select Case value
                Case frmLogger.DISPLAY_FONT.FIXED_PITCH
                    parentForm.FixedPitchToolStripMenuItem.PerformClick()
                Case frmLogger.DISPLAY_FONT.VARIABLE_PITCH
                    parentForm.VariablePitchToolStripMenuItem.PerformClick()
            End Select
        End Set
    End Property
    Property SelectedFont() As System.Drawing.Font
        Get
            ' Any failure while reading the list's font, such as a form that was never assigned,
            ' returns a new 8.5-point Consolas font instead.
            Try

                Return parentForm.lv.Font

            Catch ex As Exception

                Return New Drawing.Font("Consolas", 8.5)
            End Try

        End Get
        Set(ByVal value As System.Drawing.Font)
            parentForm.lv.Font = value
        End Set
    End Property
    Property ScrollToMostRecentData() As Boolean
        Get
            Return parentForm.ShowMostRecendToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Clicking only when the checked state differs means that setting the current value
            ' leaves the menu item alone.
            If parentForm.ShowMostRecendToolStripMenuItem.Checked <> value Then parentForm.ShowMostRecendToolStripMenuItem.PerformClick()
        End Set
    End Property
    Friend Property AddBufferedData() As Boolean
        Get
            Return parentForm.AddBufferedDataToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            ' This follows the same rule as ScrollToMostRecentData: there is no click when the
            ' menu item already matches.
            If parentForm.AddBufferedDataToolStripMenuItem.Checked <> value Then parentForm.AddBufferedDataToolStripMenuItem.PerformClick()
        End Set
    End Property

    Public Sub New(ByVal pf As frmLogger)
        parentForm = pf
    End Sub
End Class
Public Class CMeterControl
    Friend parentForm As frmMeter
    Friend _damping As frmMeter.SMOOTHING_RATE
    Property Damping() As frmMeter.SMOOTHING_RATE
        Get
            Return parentForm.SmoothingRate
        End Get
        Set(ByVal value As frmMeter.SMOOTHING_RATE)

            parentForm.SmoothingRate = value

        End Set
    End Property
    Public Sub New(ByVal pf As frmMeter)
        parentForm = pf

    End Sub
End Class
Public Class CNumeric

    Private _val, _min, _max As Single
    Friend PrevVal As Single

    Friend Property Value() As Single
        Get
            Return _val
        End Get
        Set(ByVal vNewValue As Single)
            ' The new value is clamped into the range, the old value is kept in PrevVal, and
            ' ValueChanged is raised on every set, even when the value is unchanged. With a range
            ' of 0 to 10 and a value of 4, setting 15 stores 10 and leaves PrevVal at 4.
            If (vNewValue < _min) Then vNewValue = _min
            If (vNewValue > _max) Then vNewValue = _max
            PrevVal = _val
            _val = vNewValue
            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property

    Friend Property Maximum() As Single
        Get
            Return _max
        End Get
        Set(ByVal vNewValue As Single)
            ' A maximum that is not above the current minimum is ignored without notice. A valid
            ' maximum below the value clamps the value down and raises ValueChanged, but PrevVal
            ' is not updated on this path.
            If (vNewValue > _min) Then
                _max = vNewValue
                If (_val > _max) Then
                    _val = _max
                    RaiseEvent ValueChanged(Me, New EventArgs)
                End If
            End If
        End Set
    End Property

    Friend Property Minimum() As Single
        Get
            Return _min
        End Get
        Set(ByVal vNewValue As Single)
            ' This mirrors Maximum: only a minimum below the current maximum is accepted, and a
            ' value under it is raised to it.
            If (vNewValue < _max) Then
                _min = vNewValue
                If (_val < _min) Then
                    _val = _min
                    RaiseEvent ValueChanged(Me, New EventArgs)
                End If
            End If
        End Set
    End Property

    Sub New(ByVal newVal As Single, ByVal newMin As Single, ByVal newMax As Single)
        _val = 0
        _min = -36000.0
        _max = 36000.0
        PrevVal = _val
        ' The arguments are used only if the range is valid and contains the value. Otherwise all
        ' three defaults stay, so New(5, 10, 20) gives a value of 0 and a range of -36000 to
        ' 36000.
        If ((newMin < newMax) And (newVal >= newMin) And (newVal <= newMax)) Then
            _max = newMax
            _min = newMin
            _val = newVal
        End If
    End Sub


    Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

End Class
Public Class CSensorID
    Public Index As Integer
    Public Property SN() As String
        Get
            Return _sn
        End Get
        Set(ByVal value As String)
            _sn = value
        End Set
    End Property

    Public Property Addr() As Integer
        Get
            Return _addr
        End Get
        Set(ByVal value As Integer)
            _addr = value
        End Set
    End Property

    Public Property Path() As String

        Get
            Return _path
        End Get
        Set(ByVal value As String)
            ' Null characters are stripped from both ends first and then whitespace, so a value
            ' padded with trailing nulls and spaces is stored without them. Passing Nothing raises
            ' NullReferenceException.
            _path = value.Trim(Chr(0)).Trim
        End Set
    End Property
    Private _sn As String
    Private _addr As Integer
    Private _path As String
 End Class
