' Declares a modal editor for a property, but EditValue ignores the incoming value, shows no
' dialog and always returns 0.0, so an edit through it sets the property to zero.
Option Explicit On

Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.DialogResult
Imports DynamicTypeDescriptor

Public Class PropertiesEditor_GainCorrection2
    Inherits System.Drawing.Design.UITypeEditor

    ''' <summary>
    ''' Modal style makes the property grid show an ellipsis button that calls EditValue.
    ''' </summary>
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        Dim edSvc As IWindowsFormsEditorService

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
            IWindowsFormsEditorService)

        ''''DEPRECATED
        Return 0.0
    End Function

End Class
