' Type converter that shows UStripChart.MARKER_STYLE values as fixed display names in a property
' grid and turns those names back into the enum. The order of the name list is the mapping: an
' enum's integer value picks the name at that index, and a name's index is cast back to the enum.
' Anything that is not a MARKER_STYLE or a known name is passed to the base converter.
Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms


Public  Class CENUMMarkerType
    Inherits ExpandableObjectConverter
    ''' <summary>
    ''' Position matters: index 0, 1 and 2 must line up with the MARKER_STYLE integer values, since
    ''' both conversions use the array index directly.
    ''' </summary>
    Friend Shared _markerTypes() As String = New String() {"X Marker", "Open Rectangle", "Filled Rectangle"}

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(UStripChart.MARKER_STYLE) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)

    End Function

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        ' The property grid lists these names as the drop-down choices. Because exclusivity is not
        ' overridden, a user may also type text, which then goes through ConvertFrom.
        Return New StandardValuesCollection(_markerTypes)
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If TypeOf value Is UStripChart.MARKER_STYLE Then
            ' The destination type is not checked here; any MARKER_STYLE becomes its display name.
            ' For example, the value with integer 2 gives "Filled Rectangle".
            Return _markerTypes(CInt(value))
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType.Equals(GetType(String)) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        ' Surrounding blanks are trimmed before matching, so " Open Rectangle " maps to index 1.
        ' Matching is case-sensitive, so "open rectangle" falls through to the base converter.
        If TypeOf value Is System.String AndAlso _markerTypes.Contains(CType(value, String).Trim) Then
            Return CType(Array.IndexOf(_markerTypes, CType(value, String).Trim), UStripChart.MARKER_STYLE)
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

End Class
