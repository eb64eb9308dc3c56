Imports System.ComponentModel
''' <summary>
''' Property-grid converter offering a fixed dropdown; the stored value is the display string
''' itself, e.g. "1.0 dB/div", not a number.
''' </summary>
Public Class CVertResList : Inherits StringConverter

    ''' <summary>
    ''' The array is shared, so changes affect every grid.
    ''' </summary>
    Friend Shared _vertRes As String() = _
            New String() {"0.2 dB/div", "0.5 dB/div", _
            "1.0 dB/div", "2.0 dB/div", _
            "5.0 dB/div", "10.0 dB/div"}

    Public Overloads Overrides Function GetStandardValuesSupported( _
        ByVal context As ITypeDescriptorContext) As Boolean

        ' Display drop-down list to display standard values collection.
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues( _
        ByVal context As ITypeDescriptorContext) As StandardValuesCollection

        ' Return the list of vertical resolutions.
        Return New StandardValuesCollection(_vertRes)
    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive( _
        ByVal context As ITypeDescriptorContext) As Boolean
        ' Only values from the collection are valid.
        Return True
    End Function
End Class
