' Supplies a fixed drop-down of time spans, from 1 sec to 10 hr, for a string property in a
' property grid. Because the list is exclusive, the grid accepts only these eleven entries, and
' the shared array is also reachable by other code in the assembly.
Imports System.ComponentModel
Public Class CSpanList
    Inherits StringConverter

    Friend Shared _spans() As String = _
            {"1 sec", "3 sec", "10 sec",
             "30 sec", "1 min", "3 min",
            "10 min", "30 min", "1 hr",
            "3 hr", "10 hr"}

    Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues _
    (ByVal context As ITypeDescriptorContext) As _
    TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(_spans)
    End Function

    Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


End Class
