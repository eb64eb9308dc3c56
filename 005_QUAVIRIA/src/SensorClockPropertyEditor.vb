' Sets a sensor's clock through a modal time/date dialog opened from the property grid for the
' selected CSensorState. Measurements on the sensor window are paused, the dialog is shown through
' the grid's editor service, and on OK two SYST commands are sent before measurements resume. The
' dialog is created before the Try, so Finally disposes it on every exit, including the early
' returns for a non-sensor selection or a MIL sensor.
Option Explicit On
Option Strict Off

Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.DialogResult
Imports DynamicTypeDescriptor

Public Class SensorClockPropertyEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim edSvc As IWindowsFormsEditorService
        Dim dlg As frmSetTimeDate
        Dim snsr As frmSensor
        Dim Sensor As CSensorState

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
            IWindowsFormsEditorService)

        'dialog box for selecting the temperature and time
        dlg = New frmSetTimeDate
        Try
        If (TypeOf frmMain.pg.SelectedObject Is CSensorState) = False Then
            Return value
        End If

        Sensor = CType(frmMain.pg.SelectedObject, CSensorState)
        If Sensor.Opt_MIL Then
            MessageBox.Show("Option ""MIL"" does not support time/date functions", "Set Time & Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        ' The MIL check comes before the pause, so that early return never leaves measurements
        ' paused.
        snsr = Sensor.Parent()
        snsr.PauseMeasurements()
        dlg.comm = snsr._snsr
        ' Without an editor service the dialog is never shown, its DialogResult is not OK, and
        ' neither command is sent.
        If Not IsNothing(edSvc) Then
            edSvc.ShowDialog(dlg)
        End If
        ' OK sets the sensor clock to the PC's: DateTimeString is "MM,dd,yyyy|HH,mm,ss", the sensor
        ' takes SYST:DATE yyyy,MM,dd and SYST:TIME HH,mm,ss.
        If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim dateTime() As String = dlg.DateTimeString.Split("|"c)
            Dim mdy() As String = dateTime(0).Split(","c)
            ' The date fields are reordered from month,day,year to year,month,day, while the time
            ' part is sent unchanged.
            snsr._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:DATE " & mdy(2) & "," & mdy(0) & "," & mdy(1))
            snsr._snsr.SendCommand(THREADING_MODEL.UNTHREADED_PSEUDO, "SYST:TIME " & dateTime(1))
        End If
        ' Resume runs whether or not the user confirmed, so Cancel also restarts measurements.
        snsr.ResumeMeasurements()
        If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
            Return dlg.DateTimeString
        End If

        Return Nothing
        Finally
            dlg.Dispose()
        End Try

    End Function

End Class
