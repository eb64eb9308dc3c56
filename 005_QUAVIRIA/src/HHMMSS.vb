Imports System.ComponentModel
''' <summary>
''' The converter makes the property grid show this object as "h:m:s" and lets it expand into HRS,
''' MIN and SEC.
''' </summary>
<TypeConverter(GetType(HHMMSSConverter)), _
   Description("Expand to see hours, minutes and seconds")> _
Public Class HHMMSS

    ''' <summary>
    ''' The setters treat both bounds as inclusive, so 24 hours and 60 minutes or seconds are
    ''' accepted.
    ''' </summary>
    Public Const HRS_MAX As Integer = 24
    Public Const HRS_MIN As Integer = 0
    Public Const MIN_MAX As Integer = 60
    Public Const MIN_MIN As Integer = 0
    Public Const SEC_MAX As Integer = 60
    Public Const SEC_MIN As Integer = 0

    Private _HRS As Integer = 0
    Private _MIN As Integer = 0
    Private _SEC As Integer = 0
    Public Property HRS() As Integer
        Get
            Return _HRS
        End Get
        Set(ByVal value As Integer)
            'Valid range
            If value >= 0 And value <= HRS_MAX Then
                _HRS = value
            End If
        End Set
    End Property
    Public Property MIN() As Integer
        Get
            Return _MIN
        End Get
        Set(ByVal value As Integer)
            'Valid range
            If value >= 0 And value <= MIN_MAX Then
                _MIN = value
            End If
        End Set
    End Property
    Public Property SEC() As Integer
        Get
            Return _SEC
        End Get
        Set(ByVal value As Integer)
            'Valid range
            If value >= 0 And value <= SEC_MAX Then
                _SEC = value
            End If
        End Set
    End Property
    Public Overrides Function ToString() As String
        ' There is no zero padding, so 1 hour 5 minutes 9 seconds gives "1:5:9". ConvertFrom
        ' splits on colons, so this form parses back.
        Return _HRS & ":" & _MIN & ":" & _SEC
    End Function
    Public Function ToCommaSepString() As String
        Return _HRS & "," & _MIN & "," & _SEC
    End Function
    Public Sub New()
    End Sub
    ''' <summary>
    ''' These constructors bypass the setters' range checks, so values outside 0..MAX are stored as
    ''' given.
    ''' </summary>
    Public Sub New(ByVal newHrs As Integer, ByVal newMinutes As Integer, ByVal newSeconds As Integer)
        _HRS = newHrs
        _MIN = newMinutes
        _SEC = newSeconds
    End Sub
    Public Sub New(ByVal newHrs As String, ByVal newMinutes As String, ByVal newSeconds As String)
        ' CInt parses with the current culture and throws on non-numeric or empty text. A fraction
        ' rounds to the nearest even integer, so "2.5" gives 2.
        _HRS = CInt(newHrs)
        _MIN = CInt(newMinutes)
        _SEC = CInt(newSeconds)
    End Sub
End Class


''' <summary>
''' This converter lets the property grid show and edit an HHMMSS as one colon-separated string.
''' </summary>
Public Class HHMMSSConverter
    Inherits ExpandableObjectConverter
    'ExpandableObjectConverter's inherite from TypeConverters and have
    'all the methods found in class TypeConverter
    '
    'The TypeConverter class provides a unified way of converting types of 
    'values to other types Overriding the ToString() function of a class to 
    'provide more appropriate string values is good programming practice. 
    'However, you can control how the class is represented at design time by 
    'overriding the ToString() function and either returning a fixed string, or 
    'by including a TypeConverter to handle the conversion. Not only can an
    'associated converter control how an object is represented in the property 
    'grid, it also determines if and how expandable property values are handled.
    '

    ''' <summary>
    ''' Examines the stated Type and returns True if the
    ''' type is supported by the Convert function and 
    ''' False is not.
    ''' </summary>
    ''' <param name="context">current context of object</param>
    ''' <param name="destinationType">the Type of the object required</param>
    ''' <returns>true if it can convert the object to the destination type, otherwise false</returns>
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, _
       ByVal destinationType As Type) As Boolean
        'Return True if the destination type is the
        'HHMMSS Type; otherwise defer to the base converter
        If (destinationType Is GetType(HHMMSS)) Then
            Return True
        Else
            Return MyBase.CanConvertTo(context, destinationType)
        End If
    End Function

    ''' <summary>
    ''' Takes an object and Converts it to a string 
    ''' represention of itself
    ''' While this is not necessary for all objects and cases
    ''' it is useful for presenting a complex object as a string
    ''' in the PropertyGrid.
    ''' </summary>
    ''' <param name="context">context under which the stated object operates</param>
    ''' <param name="culture">expected CultureInfo context under which the object operates</param>
    ''' <param name="value">the object to be converted</param>
    ''' <param name="destinationType">the Type to conver the object to</param>
    ''' <returns> a string object that represents the converted object</returns>
    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
       ByVal culture As Globalization.CultureInfo, _
       ByVal value As [Object], _
       ByVal destinationType As Type) As [Object]

        ' Only HHMMSS to String and HHMMSS to HHMMSS are handled here. Every other pair is passed to
        ' ExpandableObjectConverter.
        If destinationType Is GetType(String) AndAlso TypeOf value Is HHMMSS Then
            'Get Times object
            Dim t As HHMMSS = DirectCast(value, HHMMSS)

            'And return it as a delimited string
            Return t.ToString()
        ElseIf destinationType Is GetType(HHMMSS) AndAlso TypeOf value Is HHMMSS Then
            Return value
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function


    ''' <summary>
    ''' Examine CanConvertFrom function for a list of supported types that
    ''' can be used to construct this object from.
    ''' MyBase.CanConvertFrom() checks if the type can be associated with a
    ''' TypeConverter; in our case, we check if the sourceType is a string
    ''' object which we can convert to HHMMSS
    ''' </summary>
    ''' <param name="context">context under which this object is being examined</param>
    ''' <param name="sourceType">Type of object conversion is being tested for</param>
    ''' <returns>True if conversion is acceptable, False if not</returns>
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, _
          ByVal sourceType As Type) As Boolean
        'can only convert strings to HHMMSS
        If sourceType Is GetType(String) Then Return True

        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ''' <summary>
    ''' Takes an object and uses information to convert it to an object
    ''' of the type represented by this converter.
    ''' </summary>
    ''' <param name="context">context object is operating under</param>
    ''' <param name="culture">expected CultureInfo context</param>
    ''' <param name="value">the object being converted</param>
    ''' <returns>Object as represented by this Converter</returns>
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
          ByVal culture As System.Globalization.CultureInfo, _
          ByVal value As [Object]) As [Object]
        'if value is a string, interpret it as such
        'and attempt to convert it to a HHMMSS
        '
        'the string retrieved is delimited by colons, so parse  
        'the string for hours, minutes and seconds
        '
        If TypeOf value Is String Then
            'Treat as a string
            Dim s As String = CStr(value).Trim()

            'Split the string into hours, minutes and seconds
            Dim time_strs() As String = s.Split(New Char() {":"c})

            'and create synthesized object based upon it
            Dim t As New HHMMSS
            ' With fewer than three colon-separated fields this throws IndexOutOfRangeException,
            ' and extra fields are ignored. The values go through the range-checked setters, so
            ' "25:0:0" yields 0 hours.
            t.HRS = CInt(time_strs(0))
            t.MIN = CInt(time_strs(1))
            t.SEC = CInt(time_strs(2))
            Return t
        Else
            Return MyBase.ConvertFrom(context, culture, value)
        End If
    End Function

End Class
