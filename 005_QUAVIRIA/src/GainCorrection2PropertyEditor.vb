Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design


''' <summary>
''' Lets a property grid edit a Double through the modal frmSetGain2 form. EditValue seeds the form
''' with the current value, shows it through the grid's editor service, and returns the form's
''' Value.
''' </summary>
Public Class GainCorrection2PropertyEditor
    Inherits UITypeEditor

#Region " Methods "

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        ' Modal makes the property grid show an ellipsis button whose click calls EditValue.
        Return UITypeEditorEditStyle.Modal
    End Function

    ''' <summary>
    ''' OK returns the dialog's value; Cancel returns the value unchanged.
    ''' </summary>
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        ' DirectCast gives Nothing, not an exception, when the provider lacks this service.
        Dim service As IWindowsFormsEditorService = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        Dim selector As New frmSetGain2
        ' Any non-Double value leaves frmSetGain2's own initial Value.
        If TypeOf value Is Double Then
            selector.Value = CDbl(value)
        End If
        ' With no service, no dialog opens and the form's Value is returned as seeded, unedited by
        ' the user.
        If Not IsNothing(service) Then
            If service.ShowDialog(selector) <> DialogResult.OK Then Return value
        End If
        Return selector.Value
    End Function


#End Region

End Class
