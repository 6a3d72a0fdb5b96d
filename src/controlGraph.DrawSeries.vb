' Draws the parts of a 2D graph on a GDI+ Graphics: it maps data values to pixel positions,
' renders text labels and legend items, builds styled pens, and paints scatter, line, curve,
' column and mountain (MCA) series. Every series routine follows the same path: it reads each
' classDataPoint's X/Y for the dimensions chosen in dsc.state_ri, converts them through the
' gdrawGraph2D_vXTosX / vYTosY helpers, and then calls the marker, line or column primitives.
' Those primitives add s_graph_offset to move graph-local pixels into control coordinates.
' Column-style series also depend on gdrawGraph2D_VToSColumn, so that neighbouring columns tile
' the X axis without overlapping.
Imports System.Math

Partial Public Class controlGraph
    Inherits System.Windows.Forms.UserControl

    Private Function gdrawGraph2D_VToS(ByVal v As Double, ByVal v_minmax As structMinMaxDouble, ByVal screen_size As Integer, ByVal axis As enumGraphDimention) As Integer
        ' Convert a value (v) into screen coordinates (S) about a specific axis.

        Select Case axis
            ' Only dX is routed to the X conversion; any other axis value, not just dY, is
            ' converted as Y, including the vertical flip.
            Case enumGraphDimention.dX
                ' Uses the axis screen size as the width of the target span.
                Return gdrawGraph2D_vXTosX(v, v_minmax, screen_size)
            Case Else
                ' For Y, screen_size is used as the plot height, so the result is measured down
                ' from the top.
                Return gdrawGraph2D_vYTosY(v, v_minmax, screen_size)
        End Select

    End Function

    ''' <summary>
    ''' Passes the value and its axis range to MathBoxDoubleRatio with a target span of 0 to
    ''' s_width, so larger X values land further right.
    ''' </summary>
    Private Function gdrawGraph2D_vXTosX(ByVal vX As Double, ByVal v_xminmax As structMinMaxDouble, ByVal s_width As Integer) As Integer
        ' Convert a X value into screen coordinates (S)
        Return MathBoxDoubleRatio(vX, v_xminmax.Min, v_xminmax.Max, 0, s_width)
        ' Note: no need to flip X, bigger = right
    End Function

    ''' <summary>
    ''' Same mapping as X, but the result is then flipped, because screen Y grows downward while
    ''' data Y grows upward.
    ''' </summary>
    Private Function gdrawGraph2D_vYTosY(ByVal vY As Double, ByVal v_yminmax As structMinMaxDouble, ByVal s_height As Integer) As Integer
        ' Convert a Y value into screen coordinates (S)
        Dim tmpY As Integer = MathBoxDoubleRatio(vY, v_yminmax.Min, v_yminmax.Max, 0, s_height)
        ' Worked example: s_height = 200 and a ratio result of 50 gives 150, so values near the
        ' range minimum sit near the bottom edge.
        tmpY = s_height - tmpY ' straigten out the poor programming that assumes up=1 when it should be down
        Return tmpY
    End Function

    ''' <summary>
    ''' ri is passed ByRef but only read here; the returned point has no s_graph_offset added, so
    ''' callers must still add it when drawing.
    ''' </summary>
    Private Function gdrawGraph2D_VToS(ByVal vp As PointD, ByRef ri As structGraph2DRenderInformation) As Point
        ' Convert vector into screen coordinates (SP)
        Dim s_point As New Point
        s_point.X = gdrawGraph2D_vXTosX(vp.X, ri.ri_xaxis.v_minmax, ri.s_graph_size.Width)
        s_point.Y = gdrawGraph2D_vYTosY(vp.Y, ri.ri_yaxis.v_minmax, ri.s_graph_size.Height)
        Return s_point
    End Function

    ''' <summary>
    ''' Column positions come from the whole number of steps from the axis minimum multiplied by
    ''' barwidth, rather than from the ratio mapping. Fractional pixels per column therefore spread
    ''' evenly, and column n always ends one pixel before column n+1 starts.
    ''' </summary>
    Private Function gdrawGraph2D_VToSColumn(ByVal v As Double, ByVal v_minmax As structMinMaxDouble, ByVal barwidth As Double) As structMinMaxInteger
        ' Converts a column v value into screen coordinates (S)
        ' that the column can be drawn in accurately even if pixels per column is irregular
        Dim tmp_v As Long = CType(v - v_minmax.Min, Long)
        ' Worked example: v = 3, Min = 0, barwidth = 2.5 gives tmp_v = 3, Min = CInt(7.5) = 8 and
        ' Max = CInt(10) - 1 = 9; the next column starts at 10.
        Dim s_xminmax As structMinMaxInteger
        s_xminmax.Min = CType(tmp_v * barwidth, Integer)
        s_xminmax.Max = CType((tmp_v + 1) * barwidth, Integer) - 1 'note -1
        ' When barwidth is below one pixel, Max can fall below Min. For example, barwidth 0.5 and
        ' tmp_v 3 give Min = 2 and Max = 1. Clamping makes the column at least one pixel wide.
        If s_xminmax.Max < s_xminmax.Min Then
            s_xminmax.Max = s_xminmax.Min
        End If
        Return s_xminmax
    End Function
    ''' <summary>
    ''' Shortcut overload that defaults the cursor mode to Tabulated.
    ''' </summary>
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal tabsize As Integer)
        gdrawGraphSmartText(g, tobj, text, enumSmartTextCursorMode.Tabulated, tabsize)
    End Sub
    ''' <summary>
    ''' Shortcut overload that defaults the tab size to 20.
    ''' </summary>
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal scmode As enumSmartTextCursorMode)
        gdrawGraphSmartText(g, tobj, text, scmode, 20)
    End Sub
    ''' <summary>
    ''' tobj is ByRef, so the text, mode and tab size stored here, plus any state SmartCursor
    ''' changes, persist in the caller's object for the next call in a sequence.
    ''' </summary>
    Private Sub gdrawGraphSmartText(ByRef g As Graphics, ByRef tobj As structTextObject, ByVal text As String, ByVal scmode As enumSmartTextCursorMode, ByVal tabsize As Integer)
        tobj.state_text = text
        tobj.state_smartcursormode = scmode
        tobj.state_tabsize = tabsize
        ' An empty rectangle turns off the overlap test in gdrawGraphText, so smart text is always
        ' drawn.
        gdrawGraphText(g, tobj, New Rectangle(0, 0, 0, 0))
        tobj.SmartCursor()
    End Sub
    ''' <summary>
    ''' Draws without overlap checking and discards the resulting rectangle.
    ''' </summary>
    Private Sub gdrawGraphText(ByRef g As Graphics, ByVal tobj As structTextObject)
        gdrawGraphText(g, tobj, New Rectangle(0, 0, 0, 0))
    End Sub
    ''' <summary>
    ''' Measures the text, then draws it only if its box does not intersect last_rect. Callers chain
    ''' the returned rectangle into the next call so that crowded labels can be suppressed.
    ''' </summary>
    Private Function gdrawGraphText(ByRef g As Graphics, ByVal tobj As structTextObject, ByVal last_rect As Rectangle) As Rectangle
        ' draws text with no surrounding bar

        Dim draw As Boolean = True

        ' The hint is set before measuring because the rendering hint can change the measured
        ' size.
        g.TextRenderingHint = font_renderhint
        tobj.CalculateBoundingRectangle(g)

        ' Debug aid: outlines every measured text box in red.
        If field_debug_texttrackers.Checked Then
            g.DrawRectangle(New Pen(Color.Red, 1.0), tobj.state_rect)
        End If

        ' An empty last_rect means there is no previous label to collide with.
        If Not last_rect.IsEmpty Then
            If tobj.state_rect.IntersectsWith(last_rect) Then
                ' Debug
                If field_debug_texttrackers.Checked Then
                    g.DrawRectangle(New Pen(Color.Cyan, 1.0), tobj.state_rect)
                End If

                ' On a collision nothing is drawn, and last_rect is returned unchanged, so the
                ' next label is still compared against the last one actually drawn.
                draw = False
                tobj.state_rect = last_rect
            End If
        End If


        If draw Then
            ' A transparent background skips the fill; any other colour is repainted with its own
            ' separate alpha value, state_color_BG_alpha.
            If tobj.state_color_BG <> Color.Transparent Then
                Using brush_BG As New SolidBrush(System.Drawing.Color.FromArgb(tobj.state_color_BG_alpha,
                                                                          tobj.state_color_BG.R,
                                                                          tobj.state_color_BG.G,
                                                                          tobj.state_color_BG.B)
                                              )
                    g.FillRectangle(brush_BG, tobj.state_rect)
                End Using
            End If

            Dim brush_FG As New SolidBrush(tobj.state_color_FG)
            ' For rotated text, the origin is moved to the start point and the graphics are
            ' rotated about it; the text is drawn at (0,0); then the two transforms are undone in
            ' reverse order so that later drawing is unaffected.
            If tobj.state_rotation <> 0 Then
                g.TranslateTransform(tobj.state_sp.X, tobj.state_sp.Y)
                g.RotateTransform(-tobj.state_rotation, Drawing2D.MatrixOrder.Prepend)
                g.DrawString(tobj.state_text, tobj.state_font, brush_FG, New Point(0, 0), tobj.state_stringformat)
                g.RotateTransform(tobj.state_rotation, Drawing2D.MatrixOrder.Prepend)
                g.TranslateTransform(-tobj.state_sp.X, -tobj.state_sp.Y)

            Else
                g.DrawString(tobj.state_text, tobj.state_font, brush_FG, tobj.state_sp, tobj.state_stringformat)
            End If
            brush_FG.Dispose()

        End If
        Return tobj.state_rect
    End Function

    ''' <summary>
    ''' Returns a new Pen that the caller must dispose. Any line_style other than Dots or Dashes,
    ''' including Solid, leaves the pen solid.
    ''' </summary>
    Private Function gdrawCreatePen(ByVal linevisualstyle As structGraphVisualSettingsLine, ByVal c As Color) As Pen
        Dim p As New Pen(c, linevisualstyle.line_width)
        Select Case linevisualstyle.line_style
            Case enumGraphLineStyle.Solid
            Case enumGraphLineStyle.Dots
                ' GDI+ dash pattern entries are multiples of the pen width, so with a wider pen
                ' the dots and gaps grow with it.
                Dim _array() As Single = {1.0, 1.0} ' draw 1 pixel then 1 pixel (smallest gap possible, 
                ' do not use dashcap.round or flat, 1 pixel dash is still reported even though not visible
                p.DashPattern = _array
                p.DashCap = Drawing.Drawing2D.DashCap.Flat
            Case enumGraphLineStyle.Dashes
                ' For a 1-pixel pen, this gives 3 pixels on and 2 pixels off.
                Dim _array() As Single = {3.0, 2.0} ' draw 3 pixels then 2 pixels
                p.DashPattern = _array
                p.DashCap = Drawing.Drawing2D.DashCap.Flat
        End Select

        Return (p)
    End Function
    ''' <summary>
    ''' Uses the style's own line colour.
    ''' </summary>
    Private Function gdrawCreatePen(ByVal linevisualstyle As structGraphVisualSettingsLine) As Pen
        Return gdrawCreatePen(linevisualstyle, linevisualstyle.colour_line)
    End Function

    ''' <summary>
    ''' Paints a 13-pixel colour box, an optional tick mark, and the text to its right. It returns
    ''' the item's bounding box so the caller can lay out the next legend entry.
    ''' </summary>
    Private Function gdrawGraph_Legend(ByVal g As Graphics, ByVal sp As Point, ByVal ds As classDataSeries, ByVal enabled As Boolean, ByVal text As String) As Rectangle
        ' draws line and text legend item
        Const box_size As Integer = 13
        Const text_gap As Integer = 13
        Dim c1, c2 As Color
        ' Enabled items use the series colour and the legend text colour. Disabled items use one
        ' colour, from series_color.Gradient at 0.25 between the surround background and the
        ' legend foreground, for both the box and the text.
        If enabled Then
            c1 = ds.state_visualsettings.series_color.state_c1
            c2 = state_graph_visuals.colour_graph_legend_FG
        Else
            c1 = ds.state_visualsettings.series_color.Gradient(0.25, state_graph_visuals.colour_graph_surround_BK, state_graph_visuals.colour_graph_legend_FG, 255, 1)
            c2 = c1
        End If

        Using brush_box As New SolidBrush(c1)
            g.FillRectangle(brush_box, sp.X, sp.Y, box_size, box_size)
        End Using

        Dim lpenBG As Pen
        Dim _rect As New Rectangle
        ' The tick is drawn only for enabled items, in the surround background colour so it shows
        ' against the filled box.
        If enabled Then
            lpenBG = New Pen(state_graph_visuals.colour_graph_surround_BK)
            ' Seven 3-pixel vertical strokes, stepping down for three columns and then up for
            ' four, form a check mark inside the box 3 pixels from its corner.
            Dim _tick As New Point(sp.X + 3, sp.Y + 3)
            g.DrawLine(lpenBG, _tick.X + 0, _tick.Y + 2, _tick.X + 0, _tick.Y + 4)
            g.DrawLine(lpenBG, _tick.X + 1, _tick.Y + 3, _tick.X + 1, _tick.Y + 5)
            g.DrawLine(lpenBG, _tick.X + 2, _tick.Y + 4, _tick.X + 2, _tick.Y + 6)
            g.DrawLine(lpenBG, _tick.X + 3, _tick.Y + 3, _tick.X + 3, _tick.Y + 5)
            g.DrawLine(lpenBG, _tick.X + 4, _tick.Y + 2, _tick.X + 4, _tick.Y + 4)
            g.DrawLine(lpenBG, _tick.X + 5, _tick.Y + 1, _tick.X + 5, _tick.Y + 3)
            g.DrawLine(lpenBG, _tick.X + 6, _tick.Y + 0, _tick.X + 6, _tick.Y + 2)
            lpenBG.Dispose()

        End If

        ' The rectangle is built before sp is shifted, so it starts at the box; its width adds the
        ' box size to the measured text width.
        Dim string_size As SizeF = g.MeasureString(text, font_normal)
        _rect.Location = sp
        _rect.Width = string_size.Width + box_size
        _rect.Height = box_size

        ' The gap equals box_size, so the text starts just right of the box.
        sp.Offset(text_gap, 0)

        Me.gdrawGraphText(g, New structTextObject(sp, text, StringAlignment.Near, c2, font_normal))

        Return _rect
    End Function
    ''' <summary>
    ''' Adds the graph offset to both ends. The 0.1 nudge on the end point means that even identical
    ''' start and end points give a line of non-zero length.
    ''' </summary>
    Private Sub gdrawGraph2D_Line(ByVal g As Graphics, ByVal pen As Pen, ByVal sp1 As PointF, ByVal sp2 As PointF, ByVal offset As Point)
        sp1.X = sp1.X + offset.X
        sp1.Y = sp1.Y + offset.Y
        sp2.X = sp2.X + (offset.X + 0.1F) ' fix bug in VB.NET, cannot handle 1 pixel wide line
        sp2.Y = sp2.Y + (offset.Y + 0.1F) ' fix bug in VB.NET, cannot handle 1 pixel wide line
        g.DrawLine(pen, sp1, sp2)
    End Sub

    ''' <summary>
    ''' Vertical line starting at (sX, sY) and running height pixels down. No graph offset is added,
    ''' so callers pass control coordinates; the pen is created and disposed here.
    ''' </summary>
    Private Sub gdrawGraph2D_LineX(ByVal g As Graphics, ByVal sX As Integer, ByVal sY As Integer, ByVal height As Integer, ByVal linevisualstyle As structGraphVisualSettingsLine)
        Dim pen As Pen = gdrawCreatePen(linevisualstyle)

        Dim sp1, sp2 As New PointF
        sp1.X = sX
        sp1.Y = sY
        sp2.X = sp1.X
        sp2.Y = sp1.Y + height + 0.1F ' fix bug in VB.NET, cannot handle 1 pixel wide line

        g.DrawLine(pen, sp1, sp2)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Horizontal counterpart of gdrawGraph2D_LineX: it runs width pixels to the right from (sX,
    ''' sY) with no graph offset added.
    ''' </summary>
    Private Sub gdrawGraph2D_LineY(ByVal g As Graphics, ByVal sX As Integer, ByVal sY As Integer, ByVal width As Integer, ByVal linevisualstyle As structGraphVisualSettingsLine)
        Dim pen As Pen = gdrawCreatePen(linevisualstyle)

        Dim sp1, sp2 As New PointF
        sp1.X = sX
        sp1.Y = sY
        sp2.X = sp1.X + width + 0.1F ' fix bug in VB.NET, cannot handle 1 pixel wide line
        sp2.Y = sp1.Y

        g.DrawLine(pen, sp1, sp2)
        pen.Dispose()
    End Sub

    Private Sub gdrawGraph2D_Pixel(ByVal g As Graphics, ByVal sp As Point, ByVal offset As Point, ByVal c As Color)
        ' sp is passed ByVal, so applying the offset here does not move the caller's point.
        sp.Offset(offset)

        g.DrawLine(New Pen(c), sp, PointF.Add(sp, New SizeF(0.1F, 0.1F)))
        ' From Help Files:
        '-- "To draw a single pixel on a surface, use the DrawLine method
        '    with the starting and ending points of the line the same,
        '    or use the SetPixel method.
        ' Note: use of a pixel is less accurate than a marker
    End Sub

    ''' <summary>
    ''' Draws two diagonals through the point that extend size pixels (plus 0.1) each way, with pen
    ''' width size - 1. For example, size 3 draws from (x-3.1, y-3.1) to (x+3.1, y+3.1) with a
    ''' 2-pixel pen.
    ''' </summary>
    Private Sub gdrawGraph2D_Cross(ByVal g As Graphics, ByVal sp As Point, ByVal offset As Point, ByVal c As Color, ByVal size As Integer)
        sp.Offset(offset)

        g.DrawLine(New Pen(c, size - 1), sp.X - size - 0.1F, sp.Y - size - 0.1F, sp.X + size + 0.1F, sp.Y + size + 0.1F)
        ' note sometimes size-1, just compiles the pen size better

        g.DrawLine(New Pen(c, size - 1), sp.X + size + 0.1F, sp.Y - size - 0.1F, sp.X - size - 0.1F, sp.Y + size + 0.1F)
    End Sub

    Private Sub gdrawGraph2D_Square(ByVal g As Graphics, ByVal sp As Point, ByVal offset As Point, ByVal c As Color, ByVal size As Integer)
        sp.Offset(offset)
        ' A square of side 2 * size + 1 centred on the point. For example, size 2 fills 5x5 pixels
        ' starting 2 pixels up and left.
        g.FillRectangle(New SolidBrush(c), sp.X - size, sp.Y - size, size * 2 + 1, size * 2 + 1)

    End Sub

    Private Sub gdrawGraph2D_Diamond(ByVal g As Graphics, ByVal sp As Point, ByVal offset As Point, ByVal c As Color, ByVal size As Integer)
        sp.Offset(offset)
        ' The corners lie size pixels above, below, left and right of the point.
        g.FillPolygon(New SolidBrush(c), New Point() {New Point(sp.X, sp.Y - size), New Point(sp.X + size, sp.Y), New Point(sp.X, sp.Y + size), New Point(sp.X - size, sp.Y)})
    End Sub

    ''' <summary>
    ''' Paints one mountain column from its top down to the plot bottom and then outlines it with
    ''' colour c3. The left edge joins s_ylasttop, the previous column's top, so consecutive columns
    ''' read as one continuous outline.
    ''' </summary>
    Private Sub gdrawGraph2D_ColumnMCA(ByVal g As Graphics, ByVal offset As Point, ByVal s_xminmax As structMinMaxInteger, ByVal s_yminmax As structMinMaxInteger, ByVal s_ylasttop As Integer, ByVal s_height As Integer, ByVal trailingedge As Boolean, ByVal c As structTriColor, ByVal age_pc As Double, ByVal agedcolors As Boolean)
        ' Bar or column chart modified for mountain chart: does not draw horizontal and vertical surrounds for windows

        ' draw ageing window
        Dim c1, c2, c3 As Color
        Dim actualwidth As Integer
        ' When ageing is enabled, each of the three colours is shifted toward red by age_pc.
        If agedcolors Then
            Dim c_target As Color = Color.Red
            c1 = c.GradientC1ToTarget(age_pc, c_target, 255, 1)
            c2 = c.GradientC2ToTarget(age_pc, c_target, 255, 1)
            c3 = c.GradientC3ToTarget(age_pc, c_target, 255, 1)
        Else
            c1 = c.state_c1
            c2 = c.state_c2
            c3 = c.state_c3
        End If

        ' One more than Range, so the fill includes the Max pixel column that
        ' gdrawGraph2D_VToSColumn leaves before the next column.
        actualwidth = s_xminmax.Range + 1

        ' Do not draw sides:
        Dim _rect As RectangleF
        Dim t As Integer = s_yminmax.Min
        Dim b As Integer = s_yminmax.Max

        _rect.X = s_xminmax.Min
        _rect.Y = t
        _rect.Width = actualwidth 'full window including right overhang
        ' The fill reaches the plot bottom inclusively. For example, t = 120 and s_height = 200
        ' give a height of 81.
        _rect.Height = s_height - _rect.Y + 1
        _rect.Offset(offset)
        Using brush_c1 As New SolidBrush(c1)
            g.FillRectangle(brush_c1, _rect)
        End Using

        ' The c2 band covers the spread of Y pixels collected for this column, from t (tallest
        ' value) down to b. It is painted only if it would differ from the base colour and has a
        ' positive height.
        If c2 <> c1 Then
            If t < b Then
                _rect.X = s_xminmax.Min 'overlay
                _rect.Y = t
                _rect.Width = actualwidth 'full window including right overhang
                _rect.Height = b - t
                _rect.Offset(offset)
                Using brush_c2 As New SolidBrush(c2)
                    g.FillRectangle(brush_c2, _rect)
                End Using
            End If
        End If
        ' draw top
        If c3 <> c1 Then
            Dim p1, p2 As PointF
            Dim pen_c3 As New Pen(c3)
            ' If the previous top is higher on screen (smaller y), the joining edge is drawn one
            ' pixel to the left, inside the previous column. Otherwise it is drawn on this
            ' column's first pixel.
            If s_ylasttop < t Then
                p1.X = s_xminmax.Min - 1
                p1.Y = t
                p2.X = s_xminmax.Min - 1
                p2.Y = s_ylasttop
            Else
                p1.X = s_xminmax.Min
                p1.Y = t
                p2.X = s_xminmax.Min
                p2.Y = s_ylasttop
            End If
            ' top of left side
            p1 = PointF.Add(p1, New SizeF(offset.X, offset.Y))
            p2 = PointF.Add(p2, New SizeF(offset.X, offset.Y))

            g.DrawLine(pen_c3, p1, p2)

            ' The right side is drawn down to the bottom only when no adjacent column follows, so
            ' that shared edges between neighbours are not drawn.
            If trailingedge Then
                p1.X = s_xminmax.Max
                p1.Y = t
                p2.X = s_xminmax.Max
                p2.Y = s_height
                ' top of right side
                p1 = PointF.Add(p1, New SizeF(offset.X, offset.Y))
                p2 = PointF.Add(p2, New SizeF(offset.X, offset.Y))
                g.DrawLine(pen_c3, p1, p2)

            End If

            ' top
            p1.X = s_xminmax.Min
            p1.Y = t
            ' The 0.1 keeps a one-pixel-wide column's top line from having zero length.
            p2.X = s_xminmax.Max + 0.1F
            p2.Y = t
            p1 = PointF.Add(p1, New SizeF(offset.X, offset.Y))
            p2 = PointF.Add(p2, New SizeF(offset.X, offset.Y))

            g.DrawLine(pen_c3, p1, p2)
            pen_c3.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fills one plain column from its top down to the plot bottom, using the same geometry as the
    ''' c1 fill in gdrawGraph2D_ColumnMCA but without outlines.
    ''' </summary>
    Private Sub gdrawGraph2D_ColumnBar(ByVal g As Graphics, ByVal offset As Point, ByVal s_xminmax As structMinMaxInteger, ByVal s_yminmax As structMinMaxInteger, ByVal s_height As Integer, ByVal c As structTriColor, ByVal age_pc As Double, ByVal agedcolors As Boolean)
        ' Column chart

        ' draw ageing window
        Dim _color As Color
        Dim actualwidth As Integer
        ' With ageing, the fill colour is c1 moved toward red by age_pc; otherwise it is c1 as is.
        If agedcolors Then
            Dim c_target As Color = Color.Red
            _color = c.GradientC1ToTarget(age_pc, c_target, 255, 1)
        Else
            _color = c.state_c1
        End If

        actualwidth = s_xminmax.Range + 1

        Dim _rect As RectangleF
        Dim t As Integer = s_yminmax.Min
        Dim b As Integer = s_yminmax.Max

        _rect.X = s_xminmax.Min
        _rect.Y = t
        _rect.Width = actualwidth
        _rect.Height = s_height - _rect.Y + 1
        _rect.Offset(offset)
        g.FillRectangle(New SolidBrush(_color), _rect)
    End Sub

    Private Sub gdrawDataSeriesScatter(ByVal g As Graphics, ByVal dsc As classDataSeriesCollection, ByVal ds As classDataSeries)
        ' Draw the data points contained in a series
        ' Combo of scatter graph and line plot

        ' Check what elements are show/hidden
        Dim show_line, show_curve, show_points, flag_firstpoint As Boolean

        ' A line_format not listed here leaves all three flags False, so such a series would draw
        ' nothing.
        Select Case ds.state_visualsettings.series_linevisualsettings.line_format
            Case enumGraphLineFormat.CurvesAndPoints
                show_line = True
                show_curve = True
                show_points = True
            Case enumGraphLineFormat.CurvesOnly
                show_line = True
                show_curve = True
                show_points = False
            Case enumGraphLineFormat.LinesAndPoints
                show_line = True
                show_curve = False
                show_points = True
            Case enumGraphLineFormat.LinesOnly
                show_line = True
                show_curve = False
                show_points = False
            Case enumGraphLineFormat.PointsOnly
                show_line = False
                show_curve = False
                show_points = True

        End Select

        flag_firstpoint = True

        Dim pen_Line As Pen = Me.gdrawCreatePen(ds.state_visualsettings.series_linevisualsettings, ds.state_visualsettings.series_color.state_c1)
        Dim pen_errorbar As Pen = gdrawCreatePen(state_graph_visuals.graph_linestyle_yerrorbar, state_graph_visuals.graph_linestyle_yerrorbar.colour_line)

        Dim points(1) As Point
        Dim count As Integer = 0
        ' With fewer than two points there is nothing to connect, so a lone point is drawn as a
        ' marker instead. Otherwise the curve buffer is sized for every point and trimmed after
        ' the loop.
        If ds.state_visualsettings.series_linevisualsettings.line_format <> enumGraphLineFormat.PointsOnly Then
            If ds.DS_CountDataPoints < 2 Then
                show_line = False
                show_points = True
            Else
                Array.Resize(points, ds.DS_CountDataPoints)
            End If
        End If

        ' Draw data points:
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias ' for curves
        Dim sp, sp_last, sp_errbar1, sp_errbar2 As Point
        Dim dp As classDataPoint
        Dim vp As PointD

        Dim struct_errorbar_V As structMinMaxDouble
        Dim struct_errorbar_S As structMinMaxInteger
        ' Points are joined in list order, so the list needs to be sorted by X for the lines to
        ' read left to right.
        For Each dp In ds.state_arraylist_dp

            dp.DP_GetValueXY(vp, dsc.state_ri.ri_xaxis.v_dimention, dsc.state_ri.ri_yaxis.v_dimention)

            ' Translate value into screen coordinates: (with row offset)
            sp = gdrawGraph2D_VToS(vp, dsc.state_ri)

            ' Points outside either axis range are skipped entirely: no marker, no error bar, and
            ' no line. sp_last is not updated, so the next visible point joins to the last visible
            ' one.
            If dsc.state_ri.ri_xaxis.v_minmax.Contains(vp.X) And dsc.state_ri.ri_yaxis.v_minmax.Contains(vp.Y) Then

                ' Draw Point (marker):
                If show_points = True Then
                    ' Each marker type sets its own smoothing mode: anti-aliasing for the cross
                    ' and diamond shapes, and default smoothing for the pixel and square.
                    Select Case ds.state_visualsettings.series_linevisualsettings.line_markertype
                        Case enumGraphMarkerType.Pixel
                            g.SmoothingMode = Drawing2D.SmoothingMode.Default
                            gdrawGraph2D_Pixel(g, sp, dsc.state_ri.s_graph_offset, ds.state_visualsettings.series_color.state_c1)
                        Case enumGraphMarkerType.Cross
                            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                            gdrawGraph2D_Cross(g, sp, dsc.state_ri.s_graph_offset, ds.state_visualsettings.series_color.state_c1, ds.state_visualsettings.series_linevisualsettings.line_markersize)
                        Case enumGraphMarkerType.Square
                            g.SmoothingMode = Drawing2D.SmoothingMode.Default
                            gdrawGraph2D_Square(g, sp, dsc.state_ri.s_graph_offset, ds.state_visualsettings.series_color.state_c1, ds.state_visualsettings.series_linevisualsettings.line_markersize)
                        Case enumGraphMarkerType.Diamond
                            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                            gdrawGraph2D_Diamond(g, sp, dsc.state_ri.s_graph_offset, ds.state_visualsettings.series_color.state_c1, ds.state_visualsettings.series_linevisualsettings.line_markersize)
                    End Select
                End If

                ' Draw Y Error bar:
                If ds.state_visualsettings.series_errorbars_show Then

                    ' The bar spans the interval InitAndInflate builds around vp.Y from
                    ' series_errorbars_pc. Both ends are mapped with the plain Y conversion, and
                    ' gdrawGraph2D_Line then adds the graph offset.
                    struct_errorbar_V.InitAndInflate(vp.Y, ds.state_visualsettings.series_errorbars_pc)
                    ' Translate error value into screen coordinates: (no row offset)
                    struct_errorbar_S.Min = gdrawGraph2D_vYTosY(struct_errorbar_V.Min, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.s_graph_size.Height)
                    struct_errorbar_S.Max = gdrawGraph2D_vYTosY(struct_errorbar_V.Max, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.s_graph_size.Height)

                    sp_errbar1.X = sp.X
                    sp_errbar2.X = sp.X
                    sp_errbar1.Y = struct_errorbar_S.Min
                    sp_errbar2.Y = struct_errorbar_S.Max
                    g.SmoothingMode = Drawing2D.SmoothingMode.None
                    gdrawGraph2D_Line(g, pen_errorbar, sp_errbar1, sp_errbar2, dsc.state_ri.s_graph_offset)

                End If


                ' Draw Line:
                ' line plot "points connected with a line" --> no markers, just line
                ' Testing index = core.Math.Max(0, i - 1) shows that results not as reliable on lines  --> use sorted data 
                If show_line Then
                    ' Straight-line mode draws a segment from the previous visible point to this
                    ' one; the first visible point only sets sp_last.
                    If show_curve = False Then
                        If flag_firstpoint Then
                            flag_firstpoint = False
                        Else
                            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                            gdrawGraph2D_Line(g, pen_Line, sp_last, sp, dsc.state_ri.s_graph_offset)
                        End If
                        sp_last = sp

                    Else ' curve
                        ' DrawCurve is called directly rather than through gdrawGraph2D_Line, so
                        ' the offset is added here. This happens after the markers and error bars,
                        ' which add their own offset.
                        sp.Offset(dsc.state_ri.s_graph_offset)
                        points(count) = sp
                        count += 1
                    End If
                End If
            End If
        Next

        If show_line And show_curve Then
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' The buffer was sized for all points, but out-of-range points left unused slots;
            ' trimming keeps default (0,0) points out of the curve.
            If points.Length > count Then
                Array.Resize(points, count)
            End If
            ' A curve needs more than two points, so a series with exactly two visible points
            ' draws no line in curve mode. The tension is 0.35.
            If points.Count > 2 Then
                g.DrawCurve(pen_Line, points, 0.35)
            End If
        End If
        pen_Line.Dispose()
        pen_errorbar.Dispose()

        ' Smoothing is reset so that later drawing is not affected by whichever mode was set last.
        g.SmoothingMode = Drawing2D.SmoothingMode.Default ' default reset
    End Sub
    ''' <summary>
    ''' Builds mountain columns by merging consecutive points that map to the same column start into
    ''' one column. Each column is drawn only when a point with a larger column start arrives, and
    ''' the final column is drawn after the loop.
    ''' </summary>
    Private Sub gdrawDataSeriesMCA(ByVal g As Graphics, ByVal dsc As classDataSeriesCollection, ByVal ds As classDataSeries, ByVal agedcolors As Boolean)
        ' MCA Model for mountain chart.
        Dim flag_firstpoint As Boolean = True
        Dim _xminmax_last, _xminmax_new As structMinMaxInteger
        Dim _yminmax_last As structMinMaxInteger
        Dim dp As classDataPoint
        Dim datestamp As Date
        Dim datestamps As structMinMaxDateTime
        Dim age_pc As Double
        Dim age_alldatestamps As structMinMaxDateTime
        ' The collection-wide oldest and newest datestamps give the span against which each
        ' column's age is measured.
        age_alldatestamps.Min = dsc.stats_dsc_min.DP_GetDatestamp(dsc.state_ri.ri_yaxis.v_dimention) ' error > 1 if new
        age_alldatestamps.Max = dsc.stats_dsc_max.DP_GetDatestamp(dsc.state_ri.ri_yaxis.v_dimention) ' error > 1 if old for MCA

        Dim sp As Point
        Dim vp As PointD
        Dim _yzero As Integer
        Dim _xminmax_oldtrailingedge As New structMinMaxInteger
        For Each dp In ds.state_arraylist_dp
            datestamp = dp.DP_GetDatestamp(dsc.state_ri.ri_yaxis.v_dimention)
            dp.DP_GetValueXY(vp, dsc.state_ri.ri_xaxis.v_dimention, dsc.state_ri.ri_yaxis.v_dimention)

            ' Translate value into screen coordinates: (with row offset)
            sp = gdrawGraph2D_VToS(vp, dsc.state_ri)
            _xminmax_new = gdrawGraph2D_VToSColumn(vp.X, dsc.state_ri.ri_xaxis.v_minmax, dsc.state_ri.ri_xaxis.v_barwidth)


            ' The first point opens a column, and the zero baseline is used as the previous top,
            ' so the first column's left edge runs down to zero.
            If flag_firstpoint Then
                flag_firstpoint = False
                _xminmax_last = _xminmax_new
                ' Setting the trailing edge to the column itself makes the gap test below at most
                ' 0 for the first column, so the baseline is kept.
                _xminmax_oldtrailingedge = _xminmax_new
                _yzero = gdrawGraph2D_vYTosY(0, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.s_graph_size.Height)
                _yminmax_last.Init(sp.Y)
                datestamps.Init(datestamp)
            Else
                ' A larger column start closes the current column. A point with the same or a
                ' smaller start is merged into the current column instead.
                If _xminmax_new.Min > _xminmax_last.Min Then ' this line on new line
                    ' If the column being drawn does not touch the one before it, its left edge
                    ' joins the zero baseline rather than the previous top.
                    If _xminmax_last.Min - _xminmax_oldtrailingedge.Max > 1 Then
                        _yzero = gdrawGraph2D_vYTosY(0, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.s_graph_size.Height)
                    End If

                    ' Age is taken from the newest datestamp merged into the column.
                    age_pc = age_alldatestamps.Percentage(datestamps.Max, New TimeSpan(0, 0, 10))

                    ' Trailing edge example: a column ending at pixel 9 followed by one starting
                    ' at 10 has a gap of 1, so it is drawn without a right side; a start of 12
                    ' would draw the right side.
                    If _xminmax_new.Min - _xminmax_last.Max > 1 Then
                        ' draw column
                        gdrawGraph2D_ColumnMCA(g, dsc.state_ri.s_graph_offset, _xminmax_last, _yminmax_last, _yzero, dsc.state_ri.s_graph_size.Height, True, ds.state_visualsettings.series_color, age_pc, agedcolors)
                    Else
                        gdrawGraph2D_ColumnMCA(g, dsc.state_ri.s_graph_offset, _xminmax_last, _yminmax_last, _yzero, dsc.state_ri.s_graph_size.Height, False, ds.state_visualsettings.series_color, age_pc, agedcolors)
                    End If

                    _xminmax_oldtrailingedge = _xminmax_last
                    ' This column's top becomes the join point for the next column's left edge.
                    _yzero = _yminmax_last.Min
                    _xminmax_last = _xminmax_new
                    _yminmax_last.Init(sp.Y)
                    datestamps.Init(datestamp)
                Else ' replace
                    ' Within a column, the Y pixel range widens to cover every merged value, and
                    ' its Min is the tallest value on screen.
                    _yminmax_last.Update(sp.Y) 'tallest value
                    datestamps.Update(datestamp)
                End If
            End If
        Next
        ' The last column always gets a right side, since nothing follows it.
        If Not flag_firstpoint Then ' draw last column
            If _xminmax_last.Min - _xminmax_oldtrailingedge.Max > 1 Then
                _yzero = gdrawGraph2D_vYTosY(0, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.s_graph_size.Height)
            End If
            age_pc = age_alldatestamps.Percentage(datestamps.Max, New TimeSpan(0, 0, 10))
            gdrawGraph2D_ColumnMCA(g, dsc.state_ri.s_graph_offset, _xminmax_last, _yminmax_last, _yzero, dsc.state_ri.s_graph_size.Height, True, ds.state_visualsettings.series_color, age_pc, agedcolors)
        End If


    End Sub

    ''' <summary>
    ''' Draws one bar per data point, each with a gridline label at its centre. Labels are chained
    ''' through lastdrawnrect so each call can see the previously drawn label box.
    ''' </summary>
    Private Sub gdrawDataSeriesColumn(ByVal g As Graphics, ByVal dsc As classDataSeriesCollection, ByVal ds As classDataSeries, ByVal agedcolors As Boolean)
        ' Column chart
        Dim dp As classDataPoint
        Dim datestamp As Date
        Dim age_alldatestamps, datestamps As structMinMaxDateTime

        Dim lastdrawnrect As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim age_pc As Double
        ' The age span is anchored at the current time, and datestamps is reset for every point,
        ' so each bar's age depends only on its own datestamp.
        age_alldatestamps.Init(Now)

        Dim _xminmax As structMinMaxInteger
        Dim _yminmax As structMinMaxInteger

        ' Baseline for value 0, passed to the label routine.
        Dim _yzero As Integer = Me.gdrawGraph2D_vYTosY(0, dsc.state_ri.ri_yaxis.v_minmax, dsc.state_ri.ri_yaxis.s_pixelsize)

        Dim sp, sp_label As Point
        Dim vp As PointD

        For Each dp In ds.state_arraylist_dp
            datestamp = dp.DP_GetDatestamp(dsc.state_ri.ri_yaxis.v_dimention)
            datestamps.Init(datestamp)
            age_pc = age_alldatestamps.Percentage(datestamps.Max, New TimeSpan(0, 0, 10))

            dp.DP_GetValueXY(vp, dsc.state_ri.ri_xaxis.v_dimention, dsc.state_ri.ri_yaxis.v_dimention)

            ' Translate value into screen coordinates: (with row offset)
            sp = gdrawGraph2D_VToS(vp, dsc.state_ri)
            _xminmax = gdrawGraph2D_VToSColumn(vp.X, dsc.state_ri.ri_xaxis.v_minmax, dsc.state_ri.ri_xaxis.v_barwidth)

            _yminmax.Init(sp.Y)

            ' Bars wider than a pixel or two give up their last pixel column, leaving a gap
            ' between neighbours. For example, barwidth 5 gives 0..4 (Range 4), which becomes
            ' 0..3.
            If _xminmax.Range > 1 Then 'normal 1 pixel in width or just below (integer):
                _xminmax.Max -= 1
            End If

            ' draw labels before overlay or bars
            sp_label.X = _xminmax.MidPoint
            sp_label.Y = 0 'force all labels to top of diagram, if not using confusing for % graphs
            ' The returned rectangle is fed into the next call, so later labels are tested against
            ' the last one drawn.
            lastdrawnrect = Me.gdrawGraphGridlineX_SP(g, sp_label, vp.X, _yzero, True, True, dp.dp_notes, enumGraphLabelPosition.PrimaryAxis, "", enumGraphLabelPosition.None, state_graph_visuals.graph_linestyle_gridline, dsc.state_ri, lastdrawnrect)

            ' draw bar
            gdrawGraph2D_ColumnBar(g, dsc.state_ri.s_graph_offset, _xminmax, _yminmax, dsc.state_ri.s_graph_size.Height, ds.state_visualsettings.series_color, age_pc, agedcolors)


        Next

    End Sub

    ''' <summary>
    ''' Fills a full-width horizontal band between two Y data values.
    ''' </summary>
    Private Sub gdrawGraph2D_FilledRectangleY(ByVal g As Graphics, ByVal c As Color, ByVal ri As structGraph2DRenderInformation, ByVal v_minmax As structMinMaxDouble)
        ' V values
        Dim _rect As RectangleF
        ' Because Y is flipped, v_minmax.Min maps to the larger screen y (the band bottom) and Max
        ' to the smaller (the band top).
        Dim _yt As Integer = gdrawGraph2D_vYTosY(v_minmax.Min, ri.ri_yaxis.v_minmax, ri.s_graph_size.Height)
        Dim _yb As Integer = gdrawGraph2D_vYTosY(v_minmax.Max, ri.ri_yaxis.v_minmax, ri.s_graph_size.Height)
        _rect.X = 0
        _rect.Y = _yb
        _rect.Width = ri.s_graph_size.Width
        ' Example: a range of 10..20 mapping to y 150 and 100 gives a band from y = 100 with a
        ' height of 50.
        _rect.Height = _yt - _rect.Y
        _rect.Offset(ri.s_graph_offset)
        g.FillRectangle(New SolidBrush(c), _rect)
    End Sub

    ''' <summary>
    ''' Draws a user label as a gridline on the chosen axis, with the short description at the axis
    ''' position and the long description along the line. It passes last_rect through so that label
    ''' overlap can be tracked across calls.
    ''' </summary>
    Private Function gdrawGraphLabel(ByRef g As Graphics, ByVal v As Double, label_axis_position As enumGraphLabelPosition, label_line_position As enumGraphLabelPosition, ByVal userlabel As GraphLabelCollection.GraphLabel, ByVal ri As structGraph2DRenderInformation, ByVal axis As enumGraphDimention, ByVal last_rect As Rectangle) As Rectangle
        Select Case axis
            Case enumGraphDimention.dX
                ' The screen position argument is 0, and the line is positioned by the value v.
                Return gdrawGraphGridlineX(g, v, 0, False, True, userlabel.state_desc_short, label_axis_position, userlabel.state_desc_long, label_line_position, userlabel.state_linevisualsettings, ri, last_rect)
            Case Else ' enumGraphDimention.dY
                Return gdrawGraphGridlineY(g, v, 0, False, True, userlabel.state_desc_short, label_axis_position, userlabel.state_desc_long, label_line_position, userlabel.state_linevisualsettings, ri, last_rect)
        End Select

    End Function

End Class
