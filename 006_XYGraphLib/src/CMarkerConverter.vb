' Property-grid converter for CMarker that displays a marker as an empty string and, when a string
' comes back, returns the marker it last displayed. The remembered marker sits in one Shared
' field, so ConvertFrom returns whichever CMarker was shown most recently, or Nothing before any
' has been.
Imports System.ComponentModel
Imports System.Globalization
Public Class CMarkerConverter
    Inherits ExpandableObjectConverter
    Private Shared lastMarker As CMarker
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If (destinationType Is GetType(CMarker)) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If ((destinationType Is GetType(String)) AndAlso (TypeOf value Is CMarker)) Then
            lastMarker = CType(value, CMarker)
            Return ""
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If (sourceType Is GetType(String)) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If (TypeOf value Is String) Then

            ' The text is ignored; any string, edited or not, yields the remembered marker.
            Return lastMarker
        Else

            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function
End Class
