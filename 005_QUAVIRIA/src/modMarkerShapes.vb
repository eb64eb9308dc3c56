' Paints marker, delta-marker, gate, trigger and reference-line symbols with GDI+ and provides
' them as 48x48 bitmaps and as owner-drawn list-box entries. The Draw*Shape routines take a
' Graphics and an XYGraphLib object. Each reads the object's style, colour and fill/outline option
' and paints a shape at fixed coordinates laid out for a 48x48 canvas, mostly between 3 and 44 and
' centred on 24. The Image_* functions create that canvas, wrap it in a Graphics, pass a newly
' built CMarker or COneHalfDeltaMarker to the matching routine and return the bitmap. The list-box
' routines only copy ImageList images, so the ImageList must hold images in the same order as the
' style enums for each item's picture to match its position.
Imports XYGraphLib

Module modMarkerShapes
    ''' <summary>
    ''' style (column) of the pattern to draw the markers
    ''' </summary>
    Public Const MARKER_STYLE_COLUMN As Integer = 0
    Public Const MARKER_STYLE_COLOR_DIVIDER As String = "|"      ' character used to separate color element in a string
    ''' <summary>
    ''' style (column) of the pattern to draw the markers
    ''' </summary>
    Public Const DELTA_MARKER_STYLE_COLUMN As Integer = 0
    Public Const DELTA_MARKER_STYLE_COLOR_DIVIDER As String = "|"      ' character used to separate color element in a string

    ''' <summary>
    ''' Paints one marker symbol onto gr according to mkr.MarkerStyle. The Select Case has no Case
    ''' Else, so a style not listed here leaves the canvas unchanged.
    ''' </summary>
    Public Sub DrawMarkerShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal mkr As XYGraphLib.CMarker)
        Select Case mkr.MarkerStyle
            Case XYGraphLib.MARKER_STYLE.X_Marker
                ' X_Marker, Plus_sign and Vertical_Line are plain strokes drawn with a 6-pixel pen
                ' in the marker colour, and they ignore FillAndOutlineMarker. The X's two
                ' diagonals run from 10 to 38 on both axes and cross at the centre (24,24).
                Dim pen As New System.Drawing.Pen(mkr.MarkerColor, 6)
                gr.DrawLine(pen, New Point(10, 10), New Point(38, 38))
                gr.DrawLine(pen, New Point(10, 38), New Point(38, 10))
                pen.Dispose()
            Case XYGraphLib.MARKER_STYLE.Plus_sign
                Dim pen As New System.Drawing.Pen(mkr.MarkerColor, 6)
                ' The plus arms span 3..44 along the centre lines x=24 and y=24. That gives the
                ' same extent as the filled shapes below.
                gr.DrawLine(pen, New Point(24, 3), New Point(24, 44))
                gr.DrawLine(pen, New Point(3, 24), New Point(44, 24))
                pen.Dispose()
            Case XYGraphLib.MARKER_STYLE.Box
                Dim brush As New System.Drawing.SolidBrush(mkr.MarkerColor)
                ' Box, Circle and the arrows share one rule. FILL_ONLY or Fill_and_outline fills
                ' in the marker colour, and Fill_and_outline or OUTLINE_ONLY draws a 2-pixel black
                ' border. Any other option value draws nothing.
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    gr.FillRectangle(brush, New Rectangle(New Point(3, 3), New Size(44, 44)))
                End If
                ' The outline is drawn after the fill so the fill does not cover the inner half of
                ' the border. A rectangle at (3,3) with size 44 ends at x=y=47, which is still
                ' inside a 48-pixel bitmap.
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawRectangle(pen, New Rectangle(New Point(3, 3), New Size(44, 44)))
                    pen.Dispose()
                End If
                ' The brush is created and disposed even when only the outline is drawn.
                brush.Dispose()
            Case XYGraphLib.MARKER_STYLE.Circle
                Dim brush As New System.Drawing.SolidBrush(mkr.MarkerColor)
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    ' Uses the same 44x44 bounding box as Box, so the circle is the ellipse
                    ' inscribed in that square.
                    gr.FillEllipse(brush, New Rectangle(New Point(3, 3), New Size(44, 44)))
                End If
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawEllipse(pen, New Rectangle(New Point(3, 3), New Size(44, 44)))
                    pen.Dispose()
                End If
                brush.Dispose()
            Case XYGraphLib.MARKER_STYLE.Down_arrow
                Dim brush As New System.Drawing.SolidBrush(mkr.MarkerColor)
                ' Closed pentagon pointing down: a flat top edge from (3,3) to (44,3), both sides
                ' down to y=24, then in to the tip at (24,44). The same path is used for both fill
                ' and outline so they line up.
                Dim gpDown As New System.Drawing.Drawing2D.GraphicsPath
                gpDown.AddLine(3, 3, 44, 3)
                gpDown.AddLine(44, 3, 44, 24)
                gpDown.AddLine(44, 24, 24, 44)
                gpDown.AddLine(24, 44, 3, 24)
                gpDown.AddLine(3, 24, 3, 3)

                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    gr.FillPath(brush, gpDown)
                End If
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawPath(pen, gpDown)
                    pen.Dispose()
                End If
                brush.Dispose()
                gpDown.Dispose()
            Case XYGraphLib.MARKER_STYLE.Up_arrow
                Dim brush As New System.Drawing.SolidBrush(mkr.MarkerColor)
                Dim gpUp As New System.Drawing.Drawing2D.GraphicsPath
                ' Mirror image of the down arrow: a flat base at y=44, sides up to y=24, and the
                ' tip at (24,3). The path ends where it started, at (3,44).
                gpUp.AddLine(3, 44, 3, 24)
                gpUp.AddLine(3, 24, 24, 3)
                gpUp.AddLine(24, 3, 44, 24)
                gpUp.AddLine(44, 24, 44, 44)
                gpUp.AddLine(44, 44, 3, 44)

                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    gr.FillPath(brush, gpUp)
                End If
                If ((mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (mkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawPath(pen, gpUp)
                    pen.Dispose()
                End If
                brush.Dispose()
                gpUp.Dispose()
            Case XYGraphLib.MARKER_STYLE.Vertical_Line
                ' One vertical 6-pixel stroke at x=24 covering the same 3..44 span as the plus
                ' sign's upright. It is not affected by FillAndOutlineMarker.
                Dim pen As New System.Drawing.Pen(mkr.MarkerColor, 6)
                gr.DrawLine(pen, New Point(24, 3), New Point(24, 44))
                pen.Dispose()
        End Select
    End Sub
    Public Enum MARKER_STYLE
        X_Marker
        Plus_sign
        Box
        Circle
        Down_arrow
        Up_arrow
        Vertical_Line
    End Enum
    ''' <summary>
    ''' Paints a delta-marker symbol for dMkr.MarkerStyle using the same fill/outline rule as
    ''' DrawMarkerShape. Styles other than Delta and Diamond leave the canvas unchanged.
    ''' </summary>
    Public Sub DrawDeltaMarkerShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal dMkr As XYGraphLib.COneHalfDeltaMarker)
        Select Case dMkr.MarkerStyle
            Case XYGraphLib.DELTA_MARKER_STYLE.Delta
                Dim brush As New System.Drawing.SolidBrush(dMkr.MarkerColor)
                Dim gpTriangle As New System.Drawing.Drawing2D.GraphicsPath
                ' Downward-pointing triangle: the top edge runs from (3,8) to (44,8) and both
                ' sides meet at (24,44). Starting at y=8 rather than 3 keeps the triangle from
                ' being taller than it is wide.
                gpTriangle.AddLine(3, 8, 44, 8)
                gpTriangle.AddLine(44, 8, 24, 44)
                gpTriangle.AddLine(24, 44, 3, 8)

                If ((dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    gr.FillPath(brush, gpTriangle)
                End If
                If ((dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawPath(pen, gpTriangle)
                    pen.Dispose()
                End If
                brush.Dispose()
                gpTriangle.Dispose()
            Case XYGraphLib.DELTA_MARKER_STYLE.Diamond
                Dim brush As New System.Drawing.SolidBrush(dMkr.MarkerColor)
                Dim gpDiamond As New System.Drawing.Drawing2D.GraphicsPath
                ' Diamond with its vertices at the edge midpoints: left (3,24), top (24,3), right
                ' (44,24) and bottom (24,44). The four lines close back at the start point.
                gpDiamond.AddLine(3, 24, 24, 3)
                gpDiamond.AddLine(24, 3, 44, 24)
                gpDiamond.AddLine(44, 24, 24, 44)
                gpDiamond.AddLine(24, 44, 3, 24)

                If ((dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.FILL_ONLY) Or _
                    (dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline)) Then
                    ' As in DrawMarkerShape, filling happens before outlining so the black border
                    ' stays fully visible.
                    gr.FillPath(brush, gpDiamond)
                End If
                If ((dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.Fill_and_outline) Or _
                    (dMkr.FillAndOutlineMarker = FILL_OUTLINE_OPTIONS.OUTLINE_ONLY)) Then
                    Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
                    gr.DrawPath(pen, gpDiamond)
                    pen.Dispose()
                End If
                brush.Dispose()
                gpDiamond.Dispose()
        End Select
    End Sub
    Public Enum DELTA_MARKER_STYLE
        Delta
        Diamond
    End Enum
    ''' <summary>
    ''' Paints the gate-side symbol in gateSide.SideColor. Unlike the marker routines, it creates
    ''' the pen and path up front and picks exactly one fill/outline branch with Select Case.
    ''' </summary>
    Public Sub DrawGateShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal gateSide As XYGraphLib.CGateSide)
        Dim brush As New System.Drawing.SolidBrush(gateSide.SideColor)
        Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
        Dim gpGate As New System.Drawing.Drawing2D.GraphicsPath
        ' Narrow pentagon pointing down: 18 pixels wide (x 15..33) from the top edge y=0 to y=30,
        ' narrowing to a point at (24,39).
        gpGate.AddLine(15, 0, 33, 0)
        gpGate.AddLine(33, 0, 33, 30)
        gpGate.AddLine(33, 30, 24, 39)
        gpGate.AddLine(24, 39, 15, 30)
        gpGate.AddLine(15, 30, 15, 0)

        ' An option value not listed here draws nothing, but the brush, pen and path are still
        ' disposed below.
        Select Case gateSide.FillAndOutlineMarker
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
                gr.FillPath(brush, gpGate)
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.Fill_and_outline
                gr.FillPath(brush, gpGate)
                gr.DrawPath(pen, gpGate)
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                gr.DrawPath(pen, gpGate)
        End Select
        brush.Dispose()
        pen.Dispose()
        gpGate.Dispose()
    End Sub
    ''' <summary>
    ''' Paints the trigger-line symbol in trg.LineColor using the same one-branch fill/outline
    ''' selection as DrawGateShape.
    ''' </summary>
    Public Sub DrawTriggerShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal trg As XYGraphLib.CTriggerLine)
        Dim brush As New System.Drawing.SolidBrush(trg.LineColor)
        Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
        Dim gpTrigger As New System.Drawing.Drawing2D.GraphicsPath
        With gpTrigger
            ' Right-pointing tag: a band from x=0 to 33 between y=15 and y=33 with a point at
            ' (39,24). The repeated (0,15) closes the outline.
            .AddLines(New Point() {New Point(0, 15), New Point(33, 15), New Point(39, 24), New Point(33, 33), _
                                   New Point(0, 33), New Point(0, 15)})
        End With

        Select Case trg.FillAndOutlineMarker
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
                gr.FillPath(brush, gpTrigger)
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.Fill_and_outline
                gr.FillPath(brush, gpTrigger)
                gr.DrawPath(pen, gpTrigger)
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                gr.DrawPath(pen, gpTrigger)
        End Select
        pen.Dispose()
        brush.Dispose()
        gpTrigger.Dispose()
    End Sub
    ''' <summary>
    ''' Paints the reference-line symbol as a rectangle in rl.LineColor. Because no path is needed,
    ''' the Rectangle is built inline for each call.
    ''' </summary>
    Public Sub DrawReferenceLineShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal rl As XYGraphLib.CReferenceLine)
        Dim brush As New System.Drawing.SolidBrush(rl.LineColor)
        Dim pen As New System.Drawing.Pen(Brushes.Black, 2)
        Select Case rl.FillAndOutlineMarker
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.FILL_ONLY
                ' Rectangle(0,5,20,38) covers x 0..20 and y 5..43, a tall bar against the left
                ' edge.
                gr.FillRectangle(brush, New Rectangle(0, 5, 20, 38))
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.Fill_and_outline
                gr.FillRectangle(brush, New Rectangle(0, 5, 20, 38))
                ' Fill comes before outline for the same reason as in the marker shapes.
                gr.DrawRectangle(pen, New Rectangle(0, 5, 20, 38))
            Case XYGraphLib.FILL_OUTLINE_OPTIONS.OUTLINE_ONLY
                gr.DrawRectangle(pen, New Rectangle(0, 5, 20, 38))
        End Select
        pen.Dispose()
        brush.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the whole canvas with one colour and draws no symbol.
    ''' </summary>
    Public Sub DrawBlankShape(ByVal gr As System.Drawing.Graphics, ByVal bm As System.Drawing.Bitmap, ByVal currColor As System.Drawing.Color)
        Dim brush As New System.Drawing.SolidBrush(currColor)
        Dim gpBlank As New System.Drawing.Drawing2D.GraphicsPath

        ' The 48x48 area matches the bitmaps made by the Image_* functions, so it paints over
        ' anything already drawn on such a bitmap.
        gr.FillRectangle(brush, New Rectangle(0, 0, 48, 48))
        brush.Dispose()
        gpBlank.Dispose()
    End Sub
    ''' <summary>
    ''' Owner-draw handler body for the marker-style list. It draws the ImageList image whose
    ''' position equals the item index.
    ''' </summary>
    Public Sub DrawMarkerListBoxItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal imgLst As System.Windows.Forms.ImageList)
        Dim itemColumn As Integer          ' spreadsheet column to provide marker style
        Dim rbg_MarkerColumn1 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn2 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn3 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn4 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn5 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn6 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn7 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn8 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn9 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn10 As System.Drawing.Rectangle
        ' A DrawItem event can arrive with Index -1, for example when the list has no items.
        ' Returning early avoids indexing the ImageList with a negative value.
        If (e.Index < 0) Then Return
        e.DrawBackground()
        ' Item positions 0..6 follow the order of the MARKER_STYLE members. Each image is scaled
        ' to 24x24 at the item's top-left corner, so a 48x48 image is shown at half size. An index
        ' of 7 or more gets only the background and the focus rectangle.
        Select Case e.Index
            Case 0 ' x marker
                e.Graphics.DrawImage(imgLst.Images(0), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 1 ' plus 
                e.Graphics.DrawImage(imgLst.Images(1), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 2 ' box
                e.Graphics.DrawImage(imgLst.Images(2), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 3 ' circle
                e.Graphics.DrawImage(imgLst.Images(3), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 4 ' down arrow
                e.Graphics.DrawImage(imgLst.Images(4), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 5 ' up arrow
                e.Graphics.DrawImage(imgLst.Images(5), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 6 ' vertical line
                e.Graphics.DrawImage(imgLst.Images(6), e.Bounds.X, e.Bounds.Y, 24, 24)
        End Select
        ' Drawn last so the focus cue sits on top of the image.
        e.DrawFocusRectangle()
    End Sub
    ''' <summary>
    ''' Same pattern as DrawMarkerListBoxItem for the delta-marker list. Only positions 0 and 1 get
    ''' an image, matching the Delta and Diamond order of DELTA_MARKER_STYLE.
    ''' </summary>
    Public Sub DrawDeltaMarkerListBoxItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal imgLst As System.Windows.Forms.ImageList)
        Dim itemColumn As Integer          ' spreadsheet column to provide marker style
        Dim rbg_MarkerColumn1 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn2 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn3 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn4 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn5 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn6 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn7 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn8 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn9 As System.Drawing.Rectangle
        Dim rbg_MarkerColumn10 As System.Drawing.Rectangle
        If (e.Index < 0) Then Return
        e.DrawBackground()
        Select Case e.Index
            Case 0 ' delta
                e.Graphics.DrawImage(imgLst.Images(0), e.Bounds.X, e.Bounds.Y, 24, 24)
            Case 1 ' diamond
                e.Graphics.DrawImage(imgLst.Images(1), e.Bounds.X, e.Bounds.Y, 24, 24)
        End Select
        e.DrawFocusRectangle()
    End Sub
    ''' <summary>
    ''' Returns a new 48x48 bitmap showing an X marker in clr. The caller owns the bitmap and is
    ''' responsible for disposing it. Only the Graphics is disposed here, once drawing has finished.
    ''' </summary>
    Public Function Image_X(ByVal clr As System.Drawing.Color) As System.Drawing.Bitmap
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        ' The CMarker is built only to carry the style and colour into DrawMarkerShape and is not
        ' kept. The same holds for the Image_* functions below.
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.X_Marker, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 plus-sign bitmap in clr, built the same way as Image_X.
    ''' </summary>
    Public Function Image_PLUS(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Plus_sign, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 box bitmap. Whether it is filled, outlined or both depends on the
    ''' FillAndOutlineMarker value that the CMarker constructor sets.
    ''' </summary>
    Public Function Image_BOX(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Box, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 circle bitmap. As with the box, fill and outline depend on the
    ''' constructed marker's FillAndOutlineMarker.
    ''' </summary>
    Public Function Image_CIRCLE(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Circle, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 down-arrow bitmap in clr.
    ''' </summary>
    Public Function Image_DOWN_ARROW(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Down_arrow, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 up-arrow bitmap in clr.
    ''' </summary>
    Public Function Image_UP_ARROW(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Up_arrow, clr))
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 delta-triangle bitmap. It goes through COneHalfDeltaMarker and
    ''' DrawDeltaMarkerShape instead of CMarker.
    ''' </summary>
    Public Function Image_DELTA(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        ' The marker is built with DELTA_MARKER_HALF.FIRST_HALF. Only its style, colour and fill
        ' option are read by DrawDeltaMarkerShape.
        Dim dMkr1 As New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.FIRST_HALF, DELTA_MARKER_STYLE.Delta, clr)
        DrawDeltaMarkerShape(gr, bm, dMkr1)
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 diamond bitmap, built the same way as Image_DELTA.
    ''' </summary>
    Public Function Image_DIAMOND(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        Dim dMkr2 As New COneHalfDeltaMarker(0, DELTA_MARKER_HALF.FIRST_HALF, DELTA_MARKER_STYLE.Diamond, clr)
        DrawDeltaMarkerShape(gr, bm, dMkr2)
        gr.Dispose()
        Return (bm)
    End Function
    ''' <summary>
    ''' Returns a new 48x48 vertical-line bitmap in clr.
    ''' </summary>
    Public Function Image_VERTICAL_LINE(ByVal clr As System.Drawing.Color) As System.Drawing.Image
        Dim bm As New System.Drawing.Bitmap(48, 48)
        Dim gr As Graphics = Graphics.FromImage(bm)
        DrawMarkerShape(gr, bm, New CMarker(0, MARKER_STYLE.Vertical_Line, clr))
        gr.Dispose()
        Return (bm)
    End Function
End Module
