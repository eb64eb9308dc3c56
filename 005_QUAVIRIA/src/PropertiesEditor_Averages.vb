Option Explicit On
Option Strict Off

Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
''' Modal editor for the number of averages. The sensor comes from the main property grid's
''' selected object, as in PropertiesEditor_Frequency.
''' </summary>
Public Class PropertiesEditor_Averages
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Modal makes the property grid show a "..." button on the property, and clicking it calls
    ''' EditValue.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim dlg As frmSetAverages
        Dim Sensor As CSimSensorState
        Dim snsr As CSensorState
        Dim pausedByThisOpr As Boolean

        ' The sensor comes from frmMain.pg's selected object, not from context or value. A real
        ' sensor (CSensorState) is tested first, then a simulated one (CSimSensorState), and any
        ' other selection returns value unchanged.
        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then
            snsr = CType(frmMain.pg.SelectedObject, CSensorState)
            dlg = New frmSetAverages
            dlg.Averages = snsr.Averages
            ' PauseMeasurements reports whether this call did the pausing, so ResumeMeasurements
            ' below runs only in that case and leaves a pause held elsewhere in place.
            pausedByThisOpr = snsr.Parent.PauseMeasurements()
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' A NaN from the dialog means the entry was not a valid count, so the sensor keeps
                ' its old value and only the message shows.
                If Double.IsNaN(dlg.Averages) Then
                    MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    snsr.Averages = dlg.Averages
                End If
            End If
            ' Runs after OK and Cancel alike, so the grid is refreshed either way.
            snsr.Parent.UpdateGUIPropertyValues()
            If pausedByThisOpr Then snsr.Parent.ResumeMeasurements()

            ' Returning the sensor's value as read after the set keeps the grid cell equal to what
            ' the sensor holds.
            Return snsr.Averages
        ElseIf TypeOf frmMain.pg.SelectedObject Is CSimSensorState Then
            Sensor = CType(frmMain.pg.SelectedObject, CSimSensorState)
            ' Unlike the branch above, this one pauses and resumes unconditionally.
            Sensor.Parent.PauseMeasurements()
            dlg = New frmSetAverages
            dlg.Averages = Sensor.Averages
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Double.IsNaN(dlg.Averages) Then
                    MessageBox.Show("Averages must be a value from 1 to 1024", "Error: Averages Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Sensor.Averages = dlg.Averages
                End If
            End If
            Sensor.Parent.ResumeMeasurements()

            Return Sensor.Averages
        Else
            Return value
        End If
    End Function
End Class
