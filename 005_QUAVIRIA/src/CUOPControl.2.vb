''' <summary>
''' Exposes a data form's display settings as properties. Setting Units or DisplayFont does not
''' write the form's fields; it clicks the matching menu item so that the form's own handlers apply
''' the change, and reading them returns the form's current fields. Units pumps pending window
''' messages before and after the click, and values without a matching case are ignored.
''' SelectedFont reads and writes the list view's font directly.
''' </summary>
Public Class CUOPControl

    Friend parentForm As frmUOPData

    Public Property Units() As frmLogger.MEAS_UNITS
        Set(ByVal value As frmLogger.MEAS_UNITS)
            Application.DoEvents()

            Select Case (value)
                Case frmLogger.MEAS_UNITS.DBM : parentForm.DBmToolStripMenuItem.PerformClick()
                Case frmLogger.MEAS_UNITS.WATTS_ENG : parentForm.WToolStripMenuItem_Eng.PerformClick()
                Case frmLogger.MEAS_UNITS.WATTS_SCI : parentForm.WToolStripMenuItem_Sci.PerformClick()
            End Select

            Application.DoEvents()

        End Set
        Get
            Return parentForm.displayUnits
        End Get
    End Property

    Public Property DisplayFont() As frmLogger.DISPLAY_FONT
        Get
            Return parentForm._displayFont
        End Get
        Set(ByVal value As frmLogger.DISPLAY_FONT)

            Select Case (value)
                Case frmLogger.DISPLAY_FONT.FIXED : parentForm.FixedPitchToolStripMenuItem.PerformClick()
                Case frmLogger.DISPLAY_FONT.VARIABLE : parentForm.VariablePitchToolStripMenuItem.PerformClick()
            End Select

        End Set
    End Property

    Public Property SelectedFont() As System.Drawing.Font
        Get
            Return parentForm.lv.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            parentForm.lv.Font = value
        End Set
    End Property

    Public Sub New(ByVal pf As frmUOPData)
        Me.parentForm = pf
    End Sub
End Class
