''' <summary>
''' The strip chart's four traces as the property grid selects them (StripChartControl.SelTrace):
''' TRACE_1 to TRACE_4 are the trace indexes 0 to 3, i.e. the menus' trace 1 to 4.
''' </summary>
Public Enum TRACES As Integer
    TRACE_1 = 0
    TRACE_2 = 1
    TRACE_3 = 2
    TRACE_4 = 3
End Enum
