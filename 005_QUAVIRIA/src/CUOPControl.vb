''' <summary>
''' Exposes display settings of an frmUOPData form as properties. It maps unit and font choices onto
''' clicks of the form's menu items and reads the current state back from the form's fields.
''' </summary>
Public Class CUOPControl
    Friend parentForm As frmUOPData
    Public Property Units() As frmLogger.MEAS_UNITS
        Get
            Return parentForm.displayUnits
        End Get
        Set(ByVal value As frmLogger.MEAS_UNITS)
            ' DoEvents before and after lets pending messages, including those produced by the
            ' menu click, be processed around the change.
            Application.DoEvents()
            ' The menu items' click handlers apply the units; a value with no case is ignored.
            Select Case value
                Case frmLogger.MEAS_UNITS.dBm : parentForm.DBmToolStripMenuItem.PerformClick()
                Case frmLogger.MEAS_UNITS.W_ENG : parentForm.WToolStripMenuItem_Eng.PerformClick()
                Case frmLogger.MEAS_UNITS.W_SCI : parentForm.WToolStripMenuItem_Sci.PerformClick()
            End Select
            Application.DoEvents()
        End Set
    End Property

    Public Property DisplayFont() As frmLogger.DISPLAY_FONT
        Get
            Return parentForm._displayFont
        End Get
        Set(ByVal value As frmLogger.DISPLAY_FONT)
            Select Case value
                Case frmLogger.DISPLAY_FONT.FIXED_PITCH : parentForm.FixedPitchToolStripMenuItem.PerformClick()
                Case frmLogger.DISPLAY_FONT.VARIABLE_PITCH : parentForm.VariablePitchToolStripMenuItem.PerformClick()
            End Select
        End Set
    End Property

    Public Property SelectedFont() As Font
        Get
            Return parentForm.lv.Font
        End Get
        Set(ByVal value As Font)
            ' This sets the list view's font directly, bypassing the font menu.
            parentForm.lv.Font = value
        End Set
    End Property

    Public Sub New(ByVal pf As frmUOPData)
        parentForm = pf
    End Sub

End Class
