Option Strict On
Imports System.Linq



''' <summary>
'''   Wrapper class that provides access to the actual graph
''' as well as the Properties editing form for the graph.
''' </summary>
''' <remarks>
''' The class bubbles events from the XYGraph form.
''' </remarks>
Public Class XYGraph_Display

    Private Const MIN_ZOOMED_POINTS As Integer = 5

#Region "TypesMethodsEvents"

#Region "TypesMethodsEvents_shared"


    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event NewData(ByVal val As Single, ByVal gatedMeasurement As Boolean)

    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event MarkerChanged(ByVal itme As MARKER_UPDATE_ITEMS, ByVal val As PointF)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event MarkerEnabledChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event GateChanged(ByVal gate As CGate)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event TriggerRefEnabledChagned(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As Boolean, ByVal pos As PointF)
    ''' <summary>
    '''   bubble event
    ''' </summary>
    Public Shadows Event DMarkerEnabledChanged(ByVal dmkr As CDeltaMarker, ByVal enabled As Boolean)
    ''' <summary>
    '''   bubble event
    ''' </summary>
    Public Shadows Event DMarkerChanged(ByVal dmkr As CDeltaMarker)
    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Public Shadows Event TriggerLevelFinalized(ByVal trgVal As Single)

#End Region 'shared

#End Region ' TypesMethodsEvents

#Region "Methods"

    Private Sub XyGraph1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XyGraph1.MouseWheel
        Dim zr2 As Integer 'number of times to zoom
        Dim ptPos As Single
        Dim idxCPt As Integer
        Dim len As Single
        Dim visiblePoints As Single
        Dim wheelFraction As Single
        Dim numpts As Integer

        If XyGraph1.ZoomReset Then
            XyGraph1.ZoomReset = False
            If e.Delta < 0 Then 'we have already zoomed in as far as possible
                Return
            Else
                zr2 = 2
            End If
        End If 'if zoomreset

        zr2 = XyGraph1.HorizontalZoomFactor

        ' A negative delta halves the factor (zoom out) and a positive one doubles it (zoom in).
        ' For example, 8 becomes 4 or 16.
        If e.Delta < 0 Then
            If XyGraph1.HorizontalZoomFactor >= 1 Then zr2 = CInt(XyGraph1.HorizontalZoomFactor / 2) Else Return
        ElseIf e.Delta > 0 Then
            If XyGraph1.HorizontalZoomFactor <= XYGraph.MAXIMUM_ZOOM Then zr2 = XyGraph1.HorizontalZoomFactor * 2 Else Return
        End If

        ' Halving a factor of 1 gives CInt(0.5) = 0 under banker's rounding, and doubling 128
        ' gives 256. This clamp keeps zr2 within 1..128.
        If zr2 < XYGraph.MINIMUM_ZOOM Then
            zr2 = XYGraph.MINIMUM_ZOOM
        ElseIf zr2 > XYGraph.MAXIMUM_ZOOM Then
            zr2 = XYGraph.MAXIMUM_ZOOM
        End If

        'verify zoom_factor is within bounds
        If XyGraph1._horzZoomFactor < XYGraph.MINIMUM_ZOOM Then
            XyGraph1._horzZoomFactor = XYGraph.MINIMUM_ZOOM
        ElseIf XyGraph1._horzZoomFactor > XYGraph.MAXIMUM_ZOOM Then
            XyGraph1._horzZoomFactor = XYGraph.MAXIMUM_ZOOM
        End If

        ' Fully zoomed out, the centre is the middle of the trace and every point is kept.
        If zr2 = 1 And XyGraph1._horzZoomFactor = 1 Then
            len = 0.5
            wheelFraction = len
            ptPos = XyGraph1._trLeft + ((XyGraph1._trRight - XyGraph1._trLeft) / 2)
            idxCPt = CInt(XyGraph1._trace.Count / 2)
            visiblePoints = XyGraph1._trace.Count
            numpts = CInt(Math.Ceiling(visiblePoints))
        Else
            ' The fraction of the control's width where the wheel turned. For example, e.X = 200
            ' of 800 gives 0.25.
            len = CSng(e.X / XyGraph1.Width)
            wheelFraction = len

            If XyGraph1._horzZoomFactor = 1 Then
                ' Unzoomed, the fraction maps onto the full graph range. For example, left 0,
                ' width 0.01, fraction 0.25 gives 0.0025. Zoomed, it maps onto the current window
                ' instead.
                ptPos = XyGraph1._grLeft + (XyGraph1._grWidth * len)
            Else
                ptPos = XyGraph1._zoomLeft + (XyGraph1._zoomWidth * len)
            End If
            idxCPt = XyGraph1.IndexOfClosestPoint(New PointF(ptPos, 0))
            ' The number of points left visible at the new zoom. For example, 1000 points at zoom
            ' 16 gives 62.5, rounded up to 63.
            visiblePoints = CSng(XyGraph1._trace.Count / zr2)
            numpts = CInt(Math.Ceiling(visiblePoints))
        End If
      
        ' A zoomed view keeps at least five points, and the count is made odd so one point sits at
        ' the centre.
        If numpts < MIN_ZOOMED_POINTS Then numpts = MIN_ZOOMED_POINTS
        'If we have an even number of points then add one so that 
        'there will be an odd number.  This assures that are is a
        'single point at the center of the zoomed data.
        If numpts Mod 2 = 0 Then numpts += 1

        ' Keeps a window of numpts points centred on idxCPt inside the array. With numpts = 63,
        ' idxCPt must be at least 31 from either end.
        If (idxCPt - ((numpts - 1) / 2)) < 0 Then
            idxCPt = CInt((numpts - 1) / 2)
        ElseIf (idxCPt + ((numpts - 1) / 2)) > XyGraph1._trace.GetUpperBound(0) Then
            idxCPt = CInt(XyGraph1._trace.GetUpperBound(0) - ((numpts - 1) / 2))
        End If

        ' These clamps also keep the centre index at least 3 points inside each end of the trace,
        ' whatever numpts is.
        If idxCPt > XyGraph1._trace.GetUpperBound(0) - 3 Then idxCPt = CInt(XyGraph1._trace.GetUpperBound(0) - 3)
        If idxCPt < XyGraph1._trace.GetLowerBound(0) + 3 Then idxCPt = CInt(XyGraph1._trace.GetLowerBound(0) + 3)

        If idxCPt >= XyGraph1._trace.Length / 2 Then
            If ((idxCPt + (numpts / 2)) > XyGraph1._trace.GetUpperBound(0)) Then numpts = XyGraph1._trace.GetUpperBound(0) - idxCPt
        ElseIf ((idxCPt - (numpts / 2)) < XyGraph1._trace.GetLowerBound(0)) Then
            numpts = XyGraph1._trace.GetLowerBound(0) + (idxCPt * 2)
        End If

        Dim zWidth As Single
        ' The visible time span shrinks with the zoom. For example, a 0.01 s span at zoom 4 gives
        ' a 0.0025 s window, centred on ptPos below.
        zWidth = XyGraph1._trSpan / zr2

        Dim zLeft As Single
        zLeft = ptPos - (zWidth / 2)

        ' Only one edge is corrected. When zWidth exceeds the trace's X range, the right-edge
        ' branch wins and zLeft ends up before the first point.
        If zLeft + zWidth > XyGraph1._trace(XyGraph1._trace.GetUpperBound(0)).X Then
            zLeft = XyGraph1._trace(XyGraph1._trace.GetUpperBound(0)).X - zWidth
        ElseIf zLeft < XyGraph1._trace(XyGraph1._trace.GetLowerBound(0)).X Then
            zLeft = XyGraph1._trace(XyGraph1._trace.GetLowerBound(0)).X
        End If

		
		' When already zoomed, the recorded centre is the new window's left edge plus half
		' the new width, not the point under the wheel.
		If (XyGraph1._horzZoomFactor <> 1) Then
			len = CSng(e.X / XyGraph1.Width)
			ptPos = zLeft + (zWidth / 2)
		End If


        ' Commits the new zoom state. zr2 is already 1..128, so CUInt cannot fail here.
        With XyGraph1
            ._zoomLeft = zLeft
            ._horzZoomFactor = CUInt(zr2)
            ._zoomCenter.X = ptPos
            ._zoomWidth = zWidth

        End With

        XyGraph1.Cursor = New Cursor(Cursor.Current.Handle)

        ' Maps the wheel position, as a fraction of the width, to a new cursor x. The middle half
        ' snaps to the centre, and outside it the distance from the nearer edge doubles: at Width
        ' 800, 0.1 gives x = 160 and 0.9 gives x = 640.
        If wheelFraction >= 0.25 And wheelFraction <= 0.75 Then
            Cursor.Position = XyGraph1.PointToScreen(New Point(CInt(XyGraph1.ClientRectangle.Width / 2), CInt(XyGraph1.ClientRectangle.Height / 2)))
        ElseIf wheelFraction > 0.75 Then
            Cursor.Position = XyGraph1.PointToScreen(New Point(CInt((XyGraph1.ClientRectangle.Width - (XyGraph1.ClientRectangle.Width * (1 - wheelFraction) * 2))), CInt(XyGraph1.ClientRectangle.Height / 2)))
        Else
            Cursor.Position = XyGraph1.PointToScreen(New Point(CInt(XyGraph1.ClientRectangle.Width * wheelFraction * 2), CInt(XyGraph1.ClientRectangle.Height / 2)))
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Private Sub XyGraph1_TriggerRefChanged(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal value As Single) Handles XyGraph1.TriggerRefChanged
        RaiseEvent TriggerRefChanged(name, value)
    End Sub

    Private Sub XYGraph_Display_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged

    End Sub

    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Private Sub XYGraph_Display_TriggerRefEnabledChagned(ByVal name As TRIGGER_REF_UPDATE_ITEMS, ByVal enabled As Boolean, ByVal pos As System.Drawing.PointF) Handles Me.TriggerRefEnabledChagned
        RaiseEvent TriggerRefEnabledChagned(name, enabled, pos)
    End Sub

    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Private Sub XyGraph1_GateChange(ByVal gate As CGate) Handles XyGraph1.GateChanged
        RaiseEvent GateChanged(gate)
    End Sub

    ''' <summary>
    '''   Bubble events upward through the UserControl
    ''' </summary>
    Private Sub XyGraph1_GateEnabledChanged(ByVal gate As CGate, ByVal enabled As Boolean) Handles XyGraph1.GateEnabledChanged
        RaiseEvent GateEnabledChanged(gate, enabled)
    End Sub

    Private Sub XyGraph1_MarkerChanged(ByVal item As MARKER_UPDATE_ITEMS, ByVal value As PointF) Handles XyGraph1.MarkerChanged
        RaiseEvent MarkerChanged(item, value)
    End Sub

    Private Sub XyGraph1_NewData(ByVal val As Single, ByVal gatedMeasurement As Boolean) Handles XyGraph1.NewData
        RaiseEvent NewData(val, gatedMeasurement)
    End Sub

    Private Sub XyGraph1_MarkerStateChanged(ByVal mkr As CMarker, ByVal enabled As Boolean, ByVal pos As PointF) Handles XyGraph1.MarkerStateChanged
        RaiseEvent MarkerEnabledChanged(mkr, enabled, pos)
    End Sub

    ''' <summary>
    ''' bubble event
    ''' </summary>
    Private Sub XYGraph_Display_DMarkerStateChanged(ByVal dmkr As CDeltaMarker, ByVal enabled As Boolean) Handles XyGraph1.DMarkerEnabledChanged
        RaiseEvent DMarkerEnabledChanged(dmkr, enabled)
    End Sub

    ''' <summary>
    ''' bubble event
    ''' </summary>
    Private Sub XYGraph_Display_DMarkerChanged(ByVal dmkr As CDeltaMarker) Handles XyGraph1.DMarkerChanged
        RaiseEvent DMarkerChanged(dmkr)
    End Sub

    ''' <summary>
    '''   This method is used to define the start and width of
    ''' the data being presented by the graph. 
    ''' </summary>
    ''' <param name="traceStartSec">The left-most time presented by the graph</param>
    ''' <param name="traceWidthSec">The duration of the trace (from traceStartSec to traceStartSec+traceWidthSec)</param>
    ''' <remarks>
    ''' This method must be called if the Left and Right bounds of the graph are
    ''' expected to change.
    ''' </remarks>
    Public Sub SetTraceStartLength(ByVal traceStartSec As Single, ByVal traceWidthSec As Single)
        ' Exact float comparison. Any difference at all updates the bounds and repaints, and the
        ' zoom state is left untouched.
        If (XyGraph1._grLeft = traceStartSec And XyGraph1._grWidth = traceWidthSec) Then
            Return ' no change
        End If

        XyGraph1._grLeft = traceStartSec
        XyGraph1._grWidth = traceWidthSec

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' This method converts the double (or number) to a string in 
    ''' engineering format.
    ''' </summary>
    ''' <param name="number">the numeric value to be formatted in engineering format</param>
    ''' <param name="significant_digits">Used to define the number of significant digits.  
    ''' Value defaults to three.</param>
    ''' <returns>A string representing the number is use for engineering (suitable for display)</returns>
    ''' <remarks>
    ''' Values 0.1 - 999.999 [x] will be formatted as ###.###e+0(ggg)
    ''' Values 0.1 - 999.999[m] will be formatted as ###.###e-3(ggg)
    ''' Values 0.1 - 999.999[u] will be formatted as ###.###e-6(ggg)
    ''' Values 0.1 - 999.999[K] will be formatted as ###.###e+3(ggg)
    ''' </remarks>
    Private Function EngineeringFormat(ByVal number As Double, Optional ByVal significant_digits As Integer = 3, Optional ByVal units As String = "") As String
        Dim offset As Integer = 0
        Dim fmt As String
        Dim ConvertedNumber As Double
        Dim PostConversion As String
        ' Index 8 is the blank entry of prefix_const, meaning no prefix. The magnitude must stay
        ' within the 13 entries, about 1e-24 up to below 1e15, or the lookup throws.
        Dim prefix_index As Integer = 8
        Dim PreConversion As String = ""

        ConvertedNumber = number
        ' The sign is stripped first so the scaling loops work on the magnitude, then it is put
        ' back in front.
        If ConvertedNumber < 0 Then
            PreConversion = "-"
            ConvertedNumber = Math.Abs(ConvertedNumber)
        End If

        ' Values below 1 are scaled up by 1000 per step, and values above 1000 are scaled down,
        ' each step moving one prefix. For example, 0.0025 becomes 2.5 with " m", and 1500 becomes
        ' 1.5 with " k". Exactly 1000 is left as "1000.0" with no prefix.
        If ConvertedNumber > 0 And ConvertedNumber < 1 Then
            Do
                ConvertedNumber *= 1000
                offset -= 3
                prefix_index -= 1

                If ConvertedNumber >= 1 Then Exit Do
            Loop
        End If

        If ConvertedNumber > 1000 Then
            Do
                ConvertedNumber /= 1000
                offset += 3
                prefix_index += 1

                If ConvertedNumber < 1000 Then Exit Do
            Loop
        End If

        ' With 5 significant digits the format is "###.0#", so 2.25 prints "2.25" and 2.5 prints
        ' "2.5". Zero skips both loops and prints ".0".
        fmt = "###.0"
        If ConvertedNumber > 100 Then
            If significant_digits > 4 Then fmt &= StrDup(significant_digits - 4, "#")
        ElseIf ConvertedNumber > 10 Then
            If significant_digits > 4 Then fmt &= StrDup(significant_digits - 4, "#")
        Else
            fmt &= StrDup(significant_digits - 4, "#")
        End If

        PostConversion = PreConversion & ConvertedNumber.ToString(fmt.Trim)

        Return PostConversion & prefix_const(prefix_index) & units
    End Function

    ''' <summary>
    ''' Prefixes in steps of 1000, with the unscaled entry at index 8 to match the starting
    ''' prefix_index in EngineeringFormat.
    ''' </summary>
    Dim prefix_const() As String = {" y", " z", " a", " f", " p", " n", " u", " m", " ", " k", " M", " G", " T"}

    ''' <summary>
    '''   Used to force the trace to be displayed.
    ''' </summary>
    ''' <param name="_lclTrace">The array of XY points to be set and displayed</param>
    Public Sub SetTrace(ByVal _lclTrace() As PointF)
        XyGraph1.SetTrace(_lclTrace)
    End Sub

    ''' <summary>
    '''   Used to eliminate the need to manually obtain the display command to
    ''' redraw
    ''' </summary>
    Public Sub RedrawGrid()
        Me.XyGraph1.Refresh()
    End Sub

    ''' <summary>
    '''   Returns an array of generated noise points.
    ''' </summary>
    Public Function GenerateNoiseTrace(ByVal numPts As Integer, ByVal avgNoisePwr As Single, ByVal noisePwrRng As Single) As PointF()
        Return XyGraph1.GenerateNoiseTrace(numPts, avgNoisePwr, noisePwrRng)
    End Function


    ''' <summary>
    '''   Applications requiring access to the Properties dialog must implement this function
    ''' </summary>
    ''' <returns>An instance of the XYGraph_Properties object.</returns>
    ''' <remarks>Use this method to send request to the plxytrc to update the graph properties.
    ''' </remarks>
    Public Function _propObj() As XYGraph_Properties
        Return XyGraph1._propObj
    End Function

    ''' <summary>
    '''   Used by the designer to enable the property grid
    ''' </summary>
    ''' <param name="pg">reference to the property grid</param>
    Public Sub SetPropertyGrid(ByVal pg As PropertyGrid)
        XyGraph1.pg = pg
    End Sub

    ''' <summary>
    '''   Required
    ''' </summary>
    Private Sub XYGraph_Display_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.BackColor = Color.Black
        ' The axis labels are painted by this control around the anchored graph, so they must
        ' repaint on every resize. Double buffering avoids flicker from that.
        Me.ResizeRedraw = True
        Me.DoubleBuffered = True
		' Gives the inner graph a reference back to this control.
		XyGraph1.Display = Me


    End Sub

    Private Function SizeOfLongestString(ByVal gr As Graphics, ByVal fnt As Font) As SizeF
        Dim MaxSize As SizeF

        Dim val As Single = XyGraph1._grLeft
        Dim offset As Single = XyGraph1._grWidth / XyGraph1._grHorzDivs

        Dim str As String = EngineeringFormat(val, 5, "s")
        Dim size As SizeF = gr.MeasureString(str, XyGraph1._legendFont)

        ' Measures the labels at each division step of the full, unzoomed range with 5 digits, and
        ' keeps the widest.
        For i As Integer = 1 To XyGraph1._grHorzDivs + 1
            val += offset
            str = EngineeringFormat(val, 5, "s")
            size = gr.MeasureString(str, XyGraph1._legendFont)
            If IsNothing(MaxSize) Then
                MaxSize = size
            ElseIf MaxSize.Width < size.Width Then
                MaxSize = size
            End If
        Next

        Return MaxSize
    End Function

    ''' <summary>
    '''   The Graph class bubbles up the message from its triggerRefLevelFinalized event
    ''' </summary>
    Private Sub MyTriggerLevelFinalized(ByVal value As Single) Handles XyGraph1.TriggerLevelFinalized
        RaiseEvent TriggerLevelFinalized(value)
    End Sub

    Private Sub XYGraph_Display_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim gr As Graphics = e.Graphics

        Dim lgndBrush As Brush = New SolidBrush(XyGraph1.LegendTextColor)

        If XyGraph1._grVertGridLinesEnabled Then
            ' Pixels per horizontal division. Time labels step by the same number of divisions
            ' across the current window, or across the whole graph when unzoomed.
            Dim vOffset As Single = CSng(XyGraph1.Width / XyGraph1._grHorzDivs)
            Dim loc As New PointF
            Dim val As Single
            Dim rhs_endpoint As Single = 0 'keeps track of the previous endpoint so that if the txt is too long we wont show it.
            Dim offset As Single

            If XyGraph1._horzZoomFactor <> 1 Then
                val = XyGraph1._zoomLeft
                offset = XyGraph1._zoomWidth / XyGraph1._grHorzDivs
            Else
                val = XyGraph1._grLeft
                offset = XyGraph1._grWidth / XyGraph1._grHorzDivs
            End If

            Dim str As String
            Dim size As SizeF
            Dim maxsize As SizeF
            Dim x_ofs As Single
            x_ofs = XyGraph1.Left
            str = EngineeringFormat(val, 5, "s")
            maxsize = SizeOfLongestString(gr, XyGraph1._legendFont)
            size = gr.MeasureString(str, XyGraph1._legendFont)

            For i As Integer = 1 To XyGraph1._grHorzDivs + 1

                ' The first label is left-aligned and the last is right-aligned so neither hangs
                ' past the graph, and the middle ones are centred on their grid line.
                If i = 1 Then
                    'it's the first one so dont let it hang off the left end of the graph, actually can show 1/2
                    loc = New PointF(x_ofs, XyGraph1.Top + XyGraph1.Height)
                ElseIf i = XyGraph1._grHorzDivs + 1 Then
                    'its the last one don't let it hang off the right end of the graph.
                    loc = New PointF(x_ofs - size.Width, XyGraph1.Top + XyGraph1.Height)
                Else
                    loc = New PointF(x_ofs - (size.Width / 2), XyGraph1.Top + XyGraph1.Height)
                End If

                ' A label is drawn only if it starts right of where the previous one ended, so
                ' crowded labels are skipped rather than overlapped.
                If loc.X > rhs_endpoint Then
                    rhs_endpoint = loc.X + size.Width
                    gr.DrawString(str, XyGraph1._legendFont, lgndBrush, loc)
                End If

                val += offset
                x_ofs += vOffset
                str = EngineeringFormat(val, 5, "s")
                size = gr.MeasureString(str, XyGraph1._legendFont)
            Next
        End If

        If XyGraph1._grHorzGridLinesEnabled Then

            Dim Hwt As Single
            Hwt = CSng(XyGraph1.Height / XyGraph1._grVertDivs)

            Dim val As Single
            Dim loc As PointF
            Dim offset As Single
            Dim Vwt As Single

            ' Y labels run from _grTop downward in steps of _grHeight / _grVertDivs. With the
            ' designer values 20, 80 and 8, they read 20.0, 10.0, 0.0 ... -60.0.
            val = XyGraph1._grTop
            offset = XyGraph1._grHeight / XyGraph1._grVertDivs
            Vwt = XyGraph1.Top

            Dim str As String
            Dim size As SizeF
            str = val.ToString("##0.0")
            size = gr.MeasureString(str, XyGraph1._legendFont)
            ' Numbers are shown only if each division has room for 1.5 label heights. For example,
            ' 13 px text with 8 divisions needs a graph taller than 156 px.
            Dim showNumbers As Boolean = ((size.Height * XyGraph1._grVertDivs * 1.5) < XyGraph1.Height)

            If showNumbers Then
                For i As Integer = 1 To XyGraph1._grVertDivs + 1
                    ' Labels sit to the left of the graph. The top one is aligned below its line,
                    ' the bottom one above its line, and the rest are centred on theirs.
                    If i = XyGraph1._grVertDivs + 1 Then
                        loc = New PointF(XyGraph1.Left - size.Width, Vwt - size.Height)
                    ElseIf i = 1 Then
                        loc = New PointF(XyGraph1.Left - size.Width, Vwt)
                    Else
                        loc = New PointF(XyGraph1.Left - size.Width, Vwt - (size.Height / 2))
                    End If

                    gr.DrawString(str, XyGraph1._legendFont, lgndBrush, loc)

                    val -= offset
                    Vwt += Hwt
                    str = val.ToString("##0.0")
                    size = gr.MeasureString(str, XyGraph1._legendFont)
                Next
            End If

        End If
        ' The brush is created on every paint, so it is released here.
        lgndBrush.Dispose()
    End Sub

#End Region ' methods

End Class
