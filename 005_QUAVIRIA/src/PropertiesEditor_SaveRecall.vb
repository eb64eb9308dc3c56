' Runs the save/recall dialog for a selected CSensorState whose MIL option is off, and returns the
' dialog's result string to the property grid. The dialog is given the sensor window's _snsr
' member and the state object, and InitRegisterData is called before it is shown. OK returns
' ResultString, Cancel or a MIL sensor returns Nothing, and any other selection returns -1.
Option Explicit On
Option Strict Off

Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.DialogResult
Imports DynamicTypeDescriptor

Public Class PropertiesEditor_SaveRecall
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim edSvc As IWindowsFormsEditorService
        Dim dlg As frmSaveRecall
        Dim Sensor As CSensorState
        Dim snsr As frmSensor

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
            IWindowsFormsEditorService)

        'dialog box for selecting the Save/recall State stuff
        If TypeOf frmMain.pg.SelectedObject Is CSensorState Then 'assume that the sensor is selected
            Sensor = CType(frmMain.pg.SelectedObject, CSensorState)
            If Sensor.Opt_MIL = False Then
                ' _sensorParent is the frmSensor window whose _snsr member is handed to the
                ' dialog.
                snsr = Sensor._sensorParent
                dlg = New frmSaveRecall
                dlg.SENSOR = snsr._snsr
                dlg.STATE = Sensor
                dlg.InitRegisterData()
                ' Both branches return from inside the Try, so Finally is what disposes the dialog
                ' on either result.
                Try
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Return dlg.ResultString()
                    Else
                        Return Nothing
                    End If
                Finally
                    dlg.Dispose()
                End Try
            Else
                MessageBox.Show("Option ""MIL"" does not support Save/Recall State functions", "Save/Recall", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End If
        End If


        ' Reached only when the selection is not a CSensorState, since the MIL path and both
        ' dialog results return earlier.
        Return -1

    End Function

End Class
