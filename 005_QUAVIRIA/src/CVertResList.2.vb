' Supplies a fixed drop-down of six vertical scale steps, from 0.2 to 10.0 dB per division, for a
' string property in a property grid. Because the list is exclusive, the grid offers only these
' entries.
Imports System.ComponentModel

Public Class CVertResList
    Inherits StringConverter

    Friend Shared _vertRes() As String = _
            {"0.2 dB/div", "0.5 dB/div", "1.0 dB/div",
             "2.0 dB/div", "5.0 dB/div", "10.0 dB/div"}

    Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues _
    (ByVal context As ITypeDescriptorContext) As _
    TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(_vertRes)
    End Function

    Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


End Class
