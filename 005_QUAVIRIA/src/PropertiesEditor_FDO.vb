Option Explicit On
Option Strict Off

Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
''' Modal editor that opens the FDO (frequency dependent offset) table editor for the sensor the
''' main property grid shows. The property's own value is a fixed label and stays as it is.
''' </summary>
Public Class PropertiesEditor_FDO
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim dlg As frmFDO
        Dim snsr As CSensorState
        Dim pausedByThisOpr As Boolean

        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            snsr = CType(frmMain.pg.SelectedObject, CSensorState)
            pausedByThisOpr = snsr.Parent.PauseMeasurements()
            dlg = New frmFDO
            dlg.HID_Interface = snsr.Parent._snsr
            dlg.MinimumFrequency = snsr.FrequencyMinimum
            dlg.MaximumFrequency = snsr.FrequencyMaximum
            dlg.ShowDialog()
            snsr.Parent.UpdateGUIPropertyValues()
            If pausedByThisOpr Then snsr.Parent.ResumeMeasurements()
        End If
        Return value
    End Function
End Class
