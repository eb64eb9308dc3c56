' Limits a string property in a PropertyGrid to a fixed drop-down of time spans, from "1 sec" to
' "10 hr".
Imports System.ComponentModel

Public Class CSpanList
    Inherits StringConverter

    ''' <summary>
    ''' The list order is the order shown in the drop-down.
    ''' </summary>
    Friend Shared _spans As String() = {"1 sec", "3 sec", "10 sec", "30 sec", "1 min", "3 min", "10 min", "30 min", "1 hr", "3 hr", "10 hr"}

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Return New StandardValuesCollection(_spans)
    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        ' True makes the list exclusive, so typed values outside it are not offered.
        Return True
    End Function

End Class
