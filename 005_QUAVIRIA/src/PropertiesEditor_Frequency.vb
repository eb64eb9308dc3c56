' Opens a modal frequency dialog for the sensor object selected in the main form's property grid,
' and writes the chosen value back to that object. The selection is read from frmMain.pg, not from
' the editor context. Measurements on the sensor's parent are paused while the dialog is open. The
' value returned is the object's Frequency after the dialog, so Cancel gives the grid back the
' unchanged current value.
Option Explicit On
Option Strict Off

Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.DialogResult
Imports DynamicTypeDescriptor

Public Class PropertiesEditor_Frequency
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim edSvc As IWindowsFormsEditorService
        Dim dlg As frmSetFrequency
        Dim Sensor As CSimSensorState
        Dim snsr As CSensorState
        Dim pausedByThisOpr As Boolean

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
            IWindowsFormsEditorService)

        'dialog box for selecting the HFE frequency
        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then 'assume that the sensor is selected
            snsr = CType(frmMain.pg.SelectedObject, CSensorState)
            dlg = New frmSetFrequency
            dlg.Frequency = snsr.Frequency
            ' PauseMeasurements reports whether this call did the pausing, and the flag is kept so
            ' measurements are resumed afterwards only if they were paused here, leaving any
            ' earlier pause in place.
            pausedByThisOpr = snsr.Parent.PauseMeasurements()
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                snsr.Frequency = dlg.Frequency
            End If
            dlg.Dispose()
            ' The grid is refreshed before measurements resume, whether or not the frequency
            ' changed.
            snsr.Parent.UpdateGUIPropertyValues()
            If pausedByThisOpr Then snsr.Parent.ResumeMeasurements()

            Return snsr.Frequency
        ElseIf TypeOf frmMain.pg.SelectedObject Is CSimSensorState Then
            Sensor = CType(frmMain.pg.SelectedObject, CSimSensorState)
            ' The simulated sensor is paused and later resumed without condition, unlike the
            ' paused-by-this-call check used for CSensorState.
            Sensor.Parent.PauseMeasurements()
            dlg = New frmSetFrequency
            dlg.Frequency = Sensor.Frequency
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Sensor.Frequency = dlg.Frequency
            End If
            dlg.Dispose()
            Sensor.Parent.ResumeMeasurements()

            Return Sensor.Frequency
        Else
            ' Any other selection leaves the grid value as it was.
            Return value
        End If
    End Function
End Class
